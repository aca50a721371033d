' Implements the final steps of the archive comparison wizard: the summary text, the handlers that
' keep the archive and report selections consistent, and the hand-off to a frmComparison result
' window. The Finish button builds ComparisonInputs from wizard state such as SelectedCategory,
' referencearhive and ValidComparedarchives. It then either exports through
' frmComparison.ExportDetails or opens the result window as an MDI child of mdiARK. Report lists
' come from the *.csv files in each archive folder, from the tblArchiveHistory table in
' Archive.src, or from an XML settings file. ShowStatus must run before Prepare, because it
' creates objProcessingDlg and sets ItemToLoad, which Prepare reads.
Imports System.Data.OleDb
Imports ARKDB
Imports System.IO

Partial Public Class frmArchiveComparisonwizard
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the summary for the "By Date" path, with bold headings and normal detail text.
    ''' Compared archives are numbered from j = 1, so two archives print as "1. &lt;details&gt;" and
    ''' "2. &lt;details&gt;", each followed by a blank line. Any exception is shown in a message
    ''' box, and the text written so far stays in the box.
    ''' </summary>
    Public Function WriteSummaryPanel() As Boolean
        Dim j As Integer = 1
        Dim comarchive As String
        Try
            SummaryRichTextBox.Clear()
            MakeUnderline("Summary" & vbCrLf, SummaryRichTextBox)
            MakeBold(vbCrLf, SummaryRichTextBox)
            MakeBold("Selected category:" & Space(2) & SelectedCategory & vbCrLf, SummaryRichTextBox)
            MakeBold(vbCrLf, SummaryRichTextBox)
            MakeBold("Reference archive" & vbCrLf, SummaryRichTextBox)
            MakeBold(vbCrLf, SummaryRichTextBox)
            MakeNormal(GetArchiveFormatDetails(referencearhive) & vbCrLf, SummaryRichTextBox)
            MakeBold(vbCrLf, SummaryRichTextBox)
            MakeBold("Compared archive(s)" & vbCrLf, SummaryRichTextBox)
            MakeBold(vbCrLf, SummaryRichTextBox)
            For Each comarchive In ValidComparedarchives
                MakeNormal(j & "." & Space(1) & GetArchiveFormatDetails(comarchive) & vbCrLf, SummaryRichTextBox)
                MakeNormal(vbCrLf, SummaryRichTextBox)
                j = j + 1
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, "WriteSummaryPanel")
        End Try
    End Function
    ''' <summary>
    ''' Produces the same layout as WriteSummaryPanel, but reads the reference archive and compared
    ''' list kept for the "By reports" path.
    ''' </summary>
    Public Function WriteSummaryPanel_Byreprots() As Boolean
        Dim j As Integer = 1
        Dim comarchive As String
        Try
            SummaryRichTextBox.Clear()

            MakeUnderline("Summary" & vbCrLf, SummaryRichTextBox)
            MakeBold(vbCrLf, SummaryRichTextBox)
            MakeBold("Selected category:" & Space(2) & SelectedCategory & vbCrLf, SummaryRichTextBox)
            MakeBold(vbCrLf, SummaryRichTextBox)
            MakeBold("Reference archive" & vbCrLf, SummaryRichTextBox)
            MakeBold(vbCrLf, SummaryRichTextBox)
            MakeNormal(GetArchiveFormatDetails(referencearchive_byreports) & vbCrLf, SummaryRichTextBox)
            MakeBold(vbCrLf, SummaryRichTextBox)
            MakeBold("Compared archive(s)" & vbCrLf, SummaryRichTextBox)
            MakeBold(vbCrLf, SummaryRichTextBox)
            For Each comarchive In ValidComparedarchives_byreports
                MakeNormal(j & "." & Space(1) & GetArchiveFormatDetails(comarchive) & vbCrLf, SummaryRichTextBox)
                MakeNormal(vbCrLf, SummaryRichTextBox)
                j = j + 1
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, "WriteSummaryPanel")
        End Try
    End Function

    ''' <summary>
    ''' Turns the chosen category into comparison inputs and dispatches them. "By Date" fills one
    ''' ComparisonInputs. Every other category takes the list-based export or result path, so an
    ''' unknown category dispatches an empty list.
    ''' </summary>
    Private Sub Finishbutton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFinish.Click

        Dim objcompare As New ComparisonInputs
        Dim multiplecompare As New List(Of ComparisonInputs)
        If SelectedCategory = "By Date" Then
            objcompare.ReferenceArchive = referencearhive
            objcompare.CompareArchive = ValidComparedarchives
            objcompare.Absolutereports = Absoluteereportlist
            objcompare.Exportpath = txtExportpath.Text
        ElseIf SelectedCategory = "By reports" Then
            Dim j As Integer
            ' Builds three inputs for j = 0, 1, 2. Each one names its reference "TempReportName" &
            ' j and its export path "TempExportPath" & j, and all of them share the same compared
            ' archive list.
            For j = 0 To 2
                Dim tempcompare As ComparisonInputs
                tempcompare = New ComparisonInputs
                tempreportlist.Clear()
                tempreportlist.Add(j)
                tempcompare.ReferenceArchive = "TempReportName" & j
                tempcompare.CompareArchive = ValidComparedarchives_byreports
                ' tempreportlist is cleared on every pass, so copying it into a new list gives
                ' each input its own one-item report list instead of a shared, changing one.
                tempcompare.Absolutereports = New List(Of String)(tempreportlist)
                tempcompare.Exportpath = "TempExportPath" & j
                multiplecompare.Add(tempcompare)
            Next

        End If
        If SelectedCategory = "By Date" Then
            If optExportresults.Checked Then
                StartExporting(objcompare)
            Else
                StartProcedure(objcompare)
            End If
        Else
            If optExportresults.Checked Then
                StartExporting_ForReports(multiplecompare)
            Else
                StartProcedure_ForReports(multiplecompare)
            End If
        End If

        Me.Close()
    End Sub

    ''' <summary>
    ''' Fills a new result window from its CompareParmater. The list shows the formatted archive
    ''' details, and Itemdictionary maps each shown string back to the raw archive value so later
    ''' selections can recover it.
    ''' </summary>
    Public Sub Intalizeresultwindow(ByVal objresultwindow As frmComparison)
        Dim fileswithreports As String
        Dim tempstring As String = String.Empty
        Try
            objresultwindow.Itemdictionary.Clear()
            objresultwindow.Comparedarchives.Items.Clear()

            objresultwindow.txtReferencearchive.Text = GetArchiveFormatDetails(objresultwindow.CompareParmater.ReferenceArchive)
            ' The text box shows the formatted details, while Tag keeps the raw reference value
            ' for later lookups.
            objresultwindow.txtReferencearchive.Tag = objresultwindow.CompareParmater.ReferenceArchive

            For Each fileswithreports In objresultwindow.CompareParmater.CompareArchive
                tempstring = String.Empty
                tempstring = GetArchiveFormatDetails(fileswithreports)
                objresultwindow.Comparedarchives.Items.Add(tempstring)
                objresultwindow.Itemdictionary.Add(tempstring, fileswithreports)
            Next

            Dim Count As Integer = objresultwindow.CompareParmater.CompareArchive.Count
            ' "Count >= 1 And Count <> 1" is true only for two or more compared archives. In that
            ' case the tree loads with the True flag and a "Compare all" entry is added. A single
            ' archive gets neither.
            If Count >= 1 And Count <> 1 Then
                LoadTreeviewItemsResultWindow(objresultwindow.CompareParmater.Absolutereports, "Report list", objresultwindow.ReportsTreeView, True)
            Else
                LoadTreeviewItemsResultWindow(objresultwindow.CompareParmater.Absolutereports, "Report list", objresultwindow.ReportsTreeView, False)
            End If
            If Count >= 1 And Count <> 1 Then
                objresultwindow.Comparedarchives.Items.Add("Compare all")
                objresultwindow.Itemdictionary.Add("Compare all", "Compare all")
            End If

            ' Requires the report tree to be at least three levels deep. Otherwise the indexing
            ' throws, the message box is shown, and Show is never reached, so the window stays
            ' hidden.
            objresultwindow.ReportsTreeView.SelectedNode = objresultwindow.ReportsTreeView.Nodes(0).Nodes(0).Nodes(0)
            objresultwindow.Comparedarchives.SelectedIndex = 0
            objresultwindow.MdiParent = mdiARK
            objresultwindow.Show()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "LoadAnalyzerwindow")
        End Try
    End Sub
    ''' <summary>
    ''' Follows the same steps as Intalizeresultwindow for the report-based path, with two
    ''' differences. It preselects no tree node, and it sets the list selection only when the list
    ''' has items. Failures are logged rather than shown to the user.
    ''' </summary>
    Public Sub IntalizeresultwindowByReports(ByVal objresultwindow As frmComparison)
        Dim fileswithreports As String
        Dim tempstring As String = String.Empty
        Try
            objresultwindow.Itemdictionary.Clear()
            objresultwindow.Comparedarchives.Items.Clear()

            objresultwindow.txtReferencearchive.Text = GetArchiveFormatDetails(objresultwindow.CompareParmater.ReferenceArchive)
            objresultwindow.txtReferencearchive.Tag = objresultwindow.CompareParmater.ReferenceArchive

            For Each fileswithreports In objresultwindow.CompareParmater.CompareArchive
                tempstring = String.Empty
                tempstring = GetArchiveFormatDetails(fileswithreports)
                objresultwindow.Comparedarchives.Items.Add(tempstring)
                objresultwindow.Itemdictionary.Add(tempstring, fileswithreports)
            Next

            Dim Count As Integer = objresultwindow.CompareParmater.CompareArchive.Count
            If Count >= 1 And Count <> 1 Then
                LoadTreeviewItemsResultWindow(objresultwindow.CompareParmater.Absolutereports, "Report list", objresultwindow.ReportsTreeView, True)
            Else
                LoadTreeviewItemsResultWindow(objresultwindow.CompareParmater.Absolutereports, "Report list", objresultwindow.ReportsTreeView, False)
            End If
            If Count >= 1 And Count <> 1 Then
                objresultwindow.Comparedarchives.Items.Add("Compare all")
                objresultwindow.Itemdictionary.Add("Compare all", "Compare all")
            End If

            If objresultwindow.Comparedarchives.Items.Count > 0 Then
                objresultwindow.Comparedarchives.SelectedIndex = 0
            End If
            objresultwindow.MdiParent = mdiARK
            objresultwindow.Show()

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "IntalizeresultwindowByReports")
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the reference archive out of the compared-archive list and refreshes the report tree
    ''' after each check change. Setting Checked to False raises this event again, and that second
    ''' pass takes the other branch and rebuilds the tree.
    ''' </summary>
    Private Sub lstvArchiveNameCompSelByArchives_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles lstvArchiveNameCompSelByArchives.ItemChecked
        Dim Rootitemlist As New List(Of String)
        Dim reporttitllist As New List(Of String)

        If e.Item.Checked And e.Item.ImageKey = TempReferenceArchive Then
            e.Item.Checked = False
            e.Item.BackColor = System.Drawing.Color.Red
            e.Item.Selected = False
            MessageBox.Show("Please select archive(s) other than reference archive for comparison", "Archive comparison", MessageBoxButtons.OK, MessageBoxIcon.Information)

        ElseIf e.Item.Checked = True Or e.Item.Checked = False Then
            ' Rootitemlist receives the reports that pass validation in every checked archive.
            ' GetItemsRoots then fills reporttitllist from that list.
            ShowFilteredReports(Rootitemlist)
            GetItemsRoots(Rootitemlist, reporttitllist)

            If trvArchiveNameCompSelByArchives.SelectedNode IsNot Nothing Then
                ' The selected node's text becomes the tree's root label. If no node is selected,
                ' the label falls back to "Archive reports".
                LoadTreeviewItemsbyCategory(reporttitllist, Rootitemlist, trvArchiveNameCompSelByArchives.SelectedNode.Text, trvReportListCompSelByArchives)
            Else
                LoadTreeviewItemsbyCategory(reporttitllist, Rootitemlist, "Archive reports", trvReportListCompSelByArchives)
            End If

            trvReportListCompSelByArchives.ExpandAll()

        End If

    End Sub
    ''' <summary>
    ''' Checking the box checks every unchecked non-reference item, and clearing it unchecks every
    ''' checked one. Each change raises ItemChecked, which rebuilds the report tree once per item.
    ''' </summary>
    Private Sub CheckSelectall_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkSelallCompSelByArchives.CheckedChanged

        Try

            If ChkSelallCompSelByArchives.Checked Then
                SelectAllItems(TempReferenceArchive, lstvArchiveNameCompSelByArchives, False, True)
            Else
                SelectAllItems(TempReferenceArchive, lstvArchiveNameCompSelByArchives, True, False)
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "CheckSelectall_CheckedChanged")
        End Try
    End Sub
    ''' <summary>
    ''' Items are matched by ImageKey, which holds the archive value. The reference archive is never
    ''' toggled, and only items whose state equals orginalstate are switched to statetochange.
    ''' </summary>
    Private Sub SelectAllItems(ByVal reference As String, ByVal displayarea As ListView, ByVal orginalstate As Boolean, ByVal statetochange As Boolean)
        Try

            Dim lstitem As ListViewItem
            For Each lstitem In displayarea.Items
                If lstitem.ImageKey <> reference Then
                    If lstitem.Checked = orginalstate Then
                        lstitem.Checked = statetochange
                    End If
                End If
            Next

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "SelectAllItems")
        End Try
    End Sub
    ''' <summary>
    ''' Closes the wizard, then creates the result window and hands it the single set of inputs to
    ''' display.
    ''' </summary>
    Public Sub StartProcedure(ByVal objInputs As ComparisonInputs)
        Dim objResultScreen As frmComparison
        Me.Close()
        objResultScreen = New frmComparison
        objResultScreen.CompareParmater = objInputs
        Intalizeresultwindow(objResultScreen)
    End Sub
    Public Sub StartProcedure_ForReports(ByVal objInputs As List(Of ComparisonInputs))
        Dim objResultScreen As frmComparison
        Me.Close()
        objResultScreen = New frmComparison
        objResultScreen.ReportCompareParameters = objInputs
        IntalizeresultwindowByReports(objResultScreen)
    End Sub

    ''' <summary>
    ''' Exports through a new frmComparison that is never shown; it serves only to run ExportDetails
    ''' with the given inputs.
    ''' </summary>
    Public Sub StartExporting(ByVal objInputs As ComparisonInputs)
        Dim objResultScreen As frmComparison
        Me.Close()
        objResultScreen = New frmComparison
        objResultScreen.CompareParmater = objInputs
        objResultScreen.ExportDetails()
    End Sub
    Public Sub StartExporting_ForReports(ByVal objInputs As List(Of ComparisonInputs))
        Dim objResultScreen As frmComparison
        Me.Close()
        objResultScreen = New frmComparison
        objResultScreen.ReportCompareParameters = objInputs
        objResultScreen.ExportDetails()
    End Sub

    ''' <summary>
    ''' Adds to validreportlist each report name that IsvalidComparedArchive accepts for every
    ''' checked archive, with no duplicates. Candidate names are the union of the *.csv base names
    ''' across those archives.
    ''' </summary>
    Public Sub ShowFilteredReports(ByRef validreportlist As List(Of String))
        Dim comparedarchives, commonlist As New List(Of String)
        Dim archive As String
        Dim commonreport As String
        Dim validvalue As Long
        Try

            Dim validflag As Boolean

            Dim errorflag As Boolean = False
            comparedarchives.Clear()
            GetComparedArchives(comparedarchives)

            For Each item In comparedarchives
                LoadCommonfiles(item, commonlist)
            Next

            For Each commonreport In commonlist
                validvalue = 0
                validflag = False
                For Each archive In comparedarchives
                    ' validvalue counts passes as +1 and failures as -1. It can equal the archive
                    ' count only when every archive passes. For example, three archives with one
                    ' failure give 1 + 1 - 1 = 1, not 3, so that report is dropped.
                    errorflag = IsvalidComparedArchive(archive, commonreport)
                    If errorflag Then
                        validflag = True
                        validvalue = validvalue + 1
                    Else
                        validflag = False
                        validvalue = validvalue - 1
                    End If
                Next
                ' validflag reflects only the last archive checked. That flag is already true
                ' whenever the count test succeeds, so the count test is what decides.
                If validflag Then
                    If validvalue = comparedarchives.Count Then
                        If Not validreportlist.Contains(commonreport) Then
                            validreportlist.Add(commonreport)
                        End If
                    End If
                End If
            Next

        Catch ex As Exception
            MessageBox.Show(ex.Message, "ShowFilteredReports")
        End Try
    End Sub

    ''' <summary>
    ''' Appends the base name of each *.csv file in the folder to grp, skipping names already
    ''' present. Existing entries are kept, so repeated calls build a union across folders. A folder
    ''' that does not exist adds nothing.
    ''' </summary>
    Public Sub LoadCommonfiles(ByVal path As String, ByRef grp As List(Of String))
        Try

            If Directory.Exists(path) Then
                Dim children As String() = Directory.GetFiles(path, "*.csv")
                Dim cnt As Integer
                For cnt = 0 To children.Length - 1
                    Dim compfile As String = children(cnt)
                    If Not grp.Contains(System.IO.Path.GetFileNameWithoutExtension(compfile)) Then
                        grp.Add(System.IO.Path.GetFileNameWithoutExtension(compfile))
                    End If
                Next
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "LoadCommonfiles")
        End Try

    End Sub
    ''' <summary>
    ''' When an archive is checked as the reference, loads its report files and root titles into the
    ''' reference tree. It then unchecks the other items so only one reference remains.
    ''' </summary>
    Private Sub ListViewReferenceArchiveNames_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles lstRefArchiveNameSelectionByArchives.ItemChecked
        Dim Rootitemlist As New List(Of String)
        Dim reporttitllist As New List(Of String)

        Try
            If e.Item.Checked Then
                LoadFiles(e.Item.ImageKey, Rootitemlist)
                GetRootItemsForReports(e.Item.ImageKey, reporttitllist)
                ' If any of the four listed root titles is present, the general category loader is
                ' used; otherwise the server-report loader is used. Both read the selected node of
                ' trvRefNameSelByArchives, so if no node is selected the exception is logged and
                ' the tree is not rebuilt.
                If reporttitllist.Contains("Permission") Or reporttitllist.Contains("Domains") Or reporttitllist.Contains("Shares and Resources") Or reporttitllist.Contains("User and Groups") Then
                    LoadTreeviewItemsbyCategory(reporttitllist, Rootitemlist, trvRefNameSelByArchives.SelectedNode.Text, trvReportlistRefSeleByArchives)
                Else
                    LoadTrvItemsByCategoryServerReports(reporttitllist, Rootitemlist, trvRefNameSelByArchives.SelectedNode.Text, trvReportlistRefSeleByArchives)
                End If
                UnCheckOtheritems(lstRefArchiveNameSelectionByArchives, e.Item)

            End If
            trvReportlistRefSeleByArchives.ExpandAll()
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "lstRefArchiveNameSelectionByArchives")
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the same rule as the "By Date" list on the report-based path: the reference archive
    ''' cannot be checked as a compared archive, and an attempt is marked red and explained.
    ''' </summary>
    Private Sub Comparebyreports_ComparedStepListview_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs)
        If e.Item.Checked And e.Item.ImageKey = _tempreferencearchive_byreports Then
            e.Item.Checked = False
            e.Item.BackColor = System.Drawing.Color.Red
            e.Item.Selected = False
            MessageBox.Show("Please select archive(s) other than reference archive for comparison", "Archive comparison", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Records which item Prepare should load, then opens a modal processing dialog with a marquee
    ''' bar and no cancel option. The dialog is given this form as its DataCollectorObject.
    ''' </summary>
    Private Sub ShowStatus(ByVal id As String)
        Dim objProgress As frmProgressDialog
        ItemToLoad = id
        objProgress = New frmProgressDialog

        objProgress.pbrProgress.Style = ProgressBarStyle.Marquee
        objProgress.cmdCancel.Visible = False

        objProcessingDlg = New ProcessingDialog
        objProcessingDlg.ProgressDialog = objProgress
        objProcessingDlg.DataCollectorObject = Me

        objProcessingDlg.ShowCancelButton(False)
        objProcessingDlg.CancelButtonEnabled = False
        objProcessingDlg.ShowProgressBar(False)

        objProcessingDlg.ShowDialog()
    End Sub
    ''' <summary>
    ''' Reads the ItemToLoad set by ShowStatus; only "Start" does any work. The dialog is closed on
    ''' both the success path and the error path, so the modal ShowDialog in ShowStatus can return.
    ''' </summary>
    Public Sub Prepare()
        Try
            objProcessingDlg.SetTitle("Loading...")
            objProcessingDlg.SetReportDescription("Intializing comparison wizard...")

            Select Case ItemToLoad

                Case "Start"
                    IntializeWizard()

            End Select

            objProcessingDlg.SetTitle("Closing...")
            objProcessingDlg.CloseDialog()

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "Prepare")
            objProcessingDlg.CloseDialog()
        End Try
    End Sub
    ''' <summary>
    ''' Maps each *.csv file in the archive folder to its root item through GetCategoryForReports
    ''' and keeps each root only once. itemlist is passed ByVal, but a List is a reference type, so
    ''' additions are visible to the caller.
    ''' </summary>
    Private Sub GetRootItemsForReports(ByVal path As String, ByVal itemlist As List(Of String))
        Try
            If Directory.Exists(path) Then
                Dim children As String() = Directory.GetFiles(path, "*.csv")
                For Each category In children

                    Dim Rootitemname As String = String.Empty
                    Dim reportfile As String = System.IO.Path.GetFileNameWithoutExtension(category)
                    Dim filename As String = ""
                    GetCategoryForReports(reportfile, filename, Rootitemname)

                    If Not itemlist.Contains(Rootitemname) Then
                        itemlist.Add(Rootitemname)
                    End If
                Next
            End If

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetRootItemsForReports")
        End Try
    End Sub
    ''' <summary>
    ''' Queries the distinct report names for the category chosen in CboRepSelByreports, using
    ''' late-bound ADODB objects. ReportRootItems receives those names and ReportNames their root
    ''' categories, without duplicates in either. Only ReportRootItems is cleared first, so
    ''' ReportNames keeps whatever the caller passed in.
    ''' </summary>
    Public Sub GetArchiveReports(ByRef ReportNames As List(Of String), ByRef ReportRootItems As List(Of String))
        Dim conObj, rsObj As Object
        Dim strQuery, strRootname As String
        conObj = Nothing
        rsObj = Nothing
        strQuery = String.Empty
        Try
            ReportRootItems.Clear()
            conObj = CreateObject("ADODB.Connection")
            rsObj = CreateObject("ADODB.RecordSet")
            If (OpenConnection(conObj, CurrentPath("Archive.src", True))) Then
                strQuery = "Select distinct  [ReportName] from [tblArchiveHistory] where [ReportCategory]=" & Quotes(CboRepSelByreports.SelectedItem.ToString)

                If OpenRecordSet(rsObj, strQuery, conObj, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) Then
                    Do While Not rsObj.eof

                        ' Because the query is DISTINCT, this check is a second guard against
                        ' duplicates. Each new name also triggers exactly one GetRootCategory
                        ' lookup.
                        If Not ReportRootItems.Contains(rsObj("ReportName").Value) Then
                            ReportRootItems.Add(rsObj("ReportName").Value)
                            strRootname = String.Empty
                            GetRootCategory(rsObj("ReportName").Value, strRootname)
                            If Not ReportNames.Contains(strRootname) Then
                                ReportNames.Add(strRootname)
                            End If
                        End If
                        rsObj.MoveNext()
                    Loop
                End If
                ' The recordset is closed before the connection; the Finally block closes any that
                ' are still open and drops the references.
                CloseRecordset(rsObj, True)
            End If
            CloseConnection(conObj)
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetArchiveReports")
        Finally
            ' In ADO a State of 0 means closed, so only objects still open after an error or early
            ' exit are closed here.
            If Not rsObj Is Nothing AndAlso rsObj.State <> 0 Then rsObj.Close()
            If Not conObj Is Nothing AndAlso conObj.State <> 0 Then conObj.Close()
            If Not conObj Is Nothing Then conObj = Nothing
            If Not rsObj Is Nothing Then rsObj = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Loads the settings XML into a DataSet and filters its first table by the selected category.
    ''' It collects the distinct values of the fourth column (index 3) into grp, which is cleared
    ''' first.
    ''' </summary>
    Public Sub GetArchiveReports1(ByRef grp As List(Of String))
        Dim ds As New DataSet("Test")
        Dim xmlnodelist() As DataRow
        Dim result As DataRow

        Try
            grp.Clear()
            ds.ReadXml(CurrentPath("ARKWEEXPORTSETTINGS.XML", True))
            ' Single quotes in the category are doubled so the value stays a single literal inside
            ' the DataTable.Select filter expression.
            xmlnodelist = ds.Tables(0).Select("[ReportCategory]='" & CboRepSelByreports.SelectedItem.ToString.Replace("'", "''") & "'")
            For Each result In xmlnodelist
                If Not grp.Contains(result.Item(3).ToString) Then
                    grp.Add(result.Item(3).ToString)
                End If
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, "GetArchivesName")
        End Try
    End Sub
    ''' <summary>
    ''' Clears grp, then fills it with the distinct root categories that GetRootCategory returns for
    ''' the given reports. For example, two reports with the same root add one entry.
    ''' </summary>
    Public Sub GetArchiveRootCategory(ByVal reportlist As List(Of String), ByRef grp As List(Of String))
        Try
            grp.Clear()
            For Each _report In reportlist
                Dim root As String = String.Empty
                GetRootCategory(_report, root)
                If Not grp.Contains(root) Then
                    grp.Add(root)
                End If
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, "GetArchivesName")
        End Try
    End Sub
End Class
