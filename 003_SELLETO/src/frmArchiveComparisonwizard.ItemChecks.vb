' Supports an archive comparison wizard on a Windows form. It fills list views with archive
' entries and with export dates read from an archive history database, and it keeps check states
' in tree views of archive names and their report nodes. It also moves the wizard between steps by
' reordering panels and setting the Back, Next and Finish buttons. The list-view helpers tell
' items apart by ImageKey, which the loaders set to the same string as the item key. The tree
' helpers find an archive's report nodes by the key "ArchiveNamesSubNodes" followed by that
' archive node's text.
Partial Public Class frmArchiveComparisonwizard
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the list from scratch, adding each string once; the string is the item key and
    ''' image key, and GetArchiveFormatDetails supplies the visible text. Duplicates in itemstoload
    ''' are skipped by the ContainsKey test.
    ''' </summary>
    Public Sub LoadValidArchivesForComparebyreports(ByVal displayarea As ListView, ByVal itemstoload As List(Of String))
        Try
            displayarea.Items.Clear()
            For Each cr As String In itemstoload
                If displayarea.Items.ContainsKey(cr) = False Then
                    displayarea.Items.Add(cr, GetArchiveFormatDetails(cr), cr)
                End If
            Next
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "LoadValidArchivesForComparebyreports")
        End Try

    End Sub
    ''' <summary>
    ''' Lists the distinct export dates recorded for one archive name. Each item shows the date as
    ''' its text and uses the export path as key and image key. The report tree is emptied and
    ''' always ends with a single prompt node. An empty or null KeyName leaves the list empty and
    ''' adds only that prompt.
    ''' </summary>
    Public Sub LoadArchiveTimeDetailsByGroup(ByVal DisplayArea As ListView, ByVal KeyName As String)
        Dim strSelect As String = String.Empty
        Dim cn As Object = Nothing
        Dim dsArchive As Object = Nothing
        Try
            DisplayArea.Items.Clear()
            trvReportlistRefSeleByArchives.Nodes.Clear()
            If String.IsNullOrEmpty(KeyName) = False Then
                cn = CreateObject("ADODB.Connection")
                dsArchive = CreateObject("ADODB.RecordSet")
                ' The archive name goes through Quotes before it is joined into the SQL text.
                strSelect = "Select Distinct [Exported Date],[ExportPath] from [tblArchiveHistory] where [Archive Name]=" & Quotes(KeyName)

                If OpenConnection(cn, CurrentPath("Archive.src", True)) = True Then
                    ' A forward-only, read-only cursor is enough because the rows are read once,
                    ' front to back.
                    If OpenRecordSet(dsArchive, strSelect, cn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) = True Then
                        Do Until dsArchive.Eof
                            If DisplayArea.Items.ContainsKey(dsArchive("Exported Date").Value) = False Then
                                DisplayArea.Items.Add(dsArchive("ExportPath").Value, dsArchive("Exported Date").Value, dsArchive("ExportPath").Value)

                            End If
                            dsArchive.Movenext()
                        Loop


                    End If
                    ' This closes the recordset only after it was opened; the Finally block closes
                    ' both objects again on every path.
                    CloseRecordset(dsArchive, True)
                End If
                CloseConnection(cn)
            End If

            trvReportlistRefSeleByArchives.Nodes.Add("Please select an item for viewing the list of reports")
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "LoadArchiveTimeDetailsByGroup")
        Finally

            ' Closes the recordset and connection that an exception in the Try left open, then
            ' drops the references.
            CloseRecordset(dsArchive, True)
            CloseConnection(cn)
            If cn IsNot Nothing Then
                cn = Nothing
            End If
            If dsArchive IsNot Nothing Then
                dsArchive = Nothing
            End If

        End Try
    End Sub
    ''' <summary>
    ''' Sets the root's archive nodes and each one's report nodes to the given state. If a lookup
    ''' key is not found, Nothing is returned, the loop throws, and the error appears in a message
    ''' box.
    ''' </summary>
    Public Sub CheckallNodes(ByVal reftreeview As TreeView, ByVal state As Boolean)
        Try


            For Each trnode As TreeNode In reftreeview.Nodes("ArchiveNamesRootNode").Nodes
                trnode.Checked = state
                For Each trnode1 As TreeNode In reftreeview.Nodes("ArchiveNamesRootNode").Nodes("ArchiveNamesSubNodes" & trnode.Text).Nodes
                    trnode1.Checked = state

                Next
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, "CheckallNodes")
        End Try
    End Sub

    ''' <summary>
    ''' Nodes are matched by Text, not by reference, so every archive node whose text equals
    ''' parentnode's has its report nodes set. The archive node itself is left unchanged.
    ''' </summary>
    Public Sub CheckChildNodes(ByVal reftreeview As TreeView, ByVal state As Boolean, ByVal parentnode As TreeNode)
        Try


            For Each trnode As TreeNode In reftreeview.Nodes("ArchiveNamesRootNode").Nodes
                If trnode.Text = parentnode.Text Then
                    For Each trnode1 As TreeNode In reftreeview.Nodes("ArchiveNamesRootNode").Nodes("ArchiveNamesSubNodes" & trnode.Text).Nodes
                        trnode1.Checked = state

                    Next
                End If

            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, "CheckChildNodes")
        End Try
    End Sub

    ''' <summary>
    ''' Same as CheckChildNodes, but for a tree with no "ArchiveNamesRootNode": archive nodes sit at
    ''' the top level, and their report nodes are looked up there.
    ''' </summary>
    Public Sub CheckChildNodes_ReportSelection(ByVal reftreeview As TreeView, ByVal state As Boolean, ByVal parentnode As TreeNode)
        Try

            For Each trnode As TreeNode In reftreeview.Nodes
                If trnode.Text = parentnode.Text Then
                    For Each trnode1 As TreeNode In reftreeview.Nodes("ArchiveNamesSubNodes" & trnode.Text).Nodes
                        trnode1.Checked = state

                    Next
                End If

            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, "CheckChildNodes_ReportSelection")
        End Try
    End Sub

    ''' <summary>
    ''' Appends the text of each checked report node to the caller's list, skipping text already
    ''' present. The list is not cleared first, so earlier entries stay.
    ''' </summary>
    Private Sub GetreportsChecked(ByVal trref As TreeView, ByRef reportlist As List(Of String))

        Try


            For Each trnode As TreeNode In trref.Nodes("ArchiveNamesRootNode").Nodes
                For Each trnode1 As TreeNode In trref.Nodes("ArchiveNamesRootNode").Nodes("ArchiveNamesSubNodes" & trnode.Text).Nodes
                    If trnode1.Checked = True Then
                        If reportlist.Contains(trnode1.Text) = False Then
                            reportlist.Add(trnode1.Text)
                        End If

                    End If
                Next
            Next

        Catch ex As Exception
            MessageBox.Show(ex.Message, "GetreportsChecked")
        End Try

    End Sub

    ''' <summary>
    ''' Replaces itemlist with the distinct root categories of the given reports. For each path, the
    ''' file name without extension, such as "Sales" from "C:\x\Sales.csv", is passed to
    ''' GetRootCategory, which fills roottitle by reference.
    ''' </summary>
    Private Sub GetItemsRoots(ByVal reportlist As List(Of String), ByRef itemlist As List(Of String))
        Dim roottitle As String
        Try
            itemlist.Clear()
            For Each rep As String In reportlist
                ' Reset each pass so a category found for the previous report is not carried into
                ' this one.
                roottitle = String.Empty
                GetRootCategory(IO.Path.GetFileNameWithoutExtension(rep), roottitle)
                If itemlist.Contains(roottitle) = False Then
                    itemlist.Add(roottitle)
                End If

            Next
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetItemsRoots")
        End Try

    End Sub
    ''' <summary>
    ''' Checks only the first item whose ImageKey matches the current item's, then selects the
    ''' current item. Other items are left as they are.
    ''' </summary>
    Private Sub UncheckReferenceItem(ByVal displayarea As ListView, ByVal CurrrentItem As ListViewItem)
        Try
            For Each sitem As ListViewItem In displayarea.Items
                If sitem.ImageKey = CurrrentItem.ImageKey Then
                    sitem.Checked = True
                    Exit For
                End If

            Next

            CurrrentItem.Selected = True
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "UncheckReferenceItem")
        End Try

    End Sub
    ''' <summary>
    ''' Gives single-check behaviour: every item with a different ImageKey is unchecked and
    ''' deselected, and the current item ends checked and selected. Items sharing the current
    ''' ImageKey keep their states.
    ''' </summary>
    Private Sub UnCheckOtheritems(ByVal displayarea As ListView, ByVal CurrrentItem As ListViewItem)
        Try

            For Each sitem As ListViewItem In displayarea.Items
                If sitem.ImageKey <> CurrrentItem.ImageKey Then
                    sitem.Checked = False
                    sitem.Selected = False

                End If
            Next
            CurrrentItem.Selected = True
            CurrrentItem.Checked = True
        Catch ex As Exception
            MessageBox.Show(ex.Message, "UnCheckOtheritems")
        End Try
    End Sub
    ''' <summary>
    ''' Same steps as UnCheckOtheritems, but public, so other parts of the form can make the clicked
    ''' item the only reference.
    ''' </summary>
    Public Sub SelectOnlyReference(ByVal displayarea As ListView, ByVal CurrrentItem As ListViewItem)
        Try

            For Each sitem As ListViewItem In displayarea.Items
                If sitem.ImageKey <> CurrrentItem.ImageKey Then
                    sitem.Checked = False
                    sitem.Selected = False

                End If
            Next
            CurrrentItem.Selected = True
            CurrrentItem.Checked = True
        Catch ex As Exception
            MessageBox.Show(ex.Message, "SelectOnlyReference")
        End Try
    End Sub
    ''' <summary>
    ''' Clears selection only; check boxes are not touched.
    ''' </summary>
    Private Sub UnSelectOtheritems(ByVal displayarea As ListView, ByVal CurrrentItem As ListViewItem)
        Try
            For Each sitem As ListViewItem In displayarea.Items
                If sitem.ImageKey <> CurrrentItem.ImageKey Then
                    sitem.Selected = False

                End If
            Next
            CurrrentItem.Selected = True
        Catch ex As Exception
            MessageBox.Show(ex.Message, "UnCheckOtheritems")
        End Try
    End Sub
    ''' <summary>
    ''' Clicking an archive node loads its export dates into the compared-archive list. Clicking the
    ''' root node loads nothing.
    ''' </summary>
    Private Sub tvComparebyArchives_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles trvArchiveNameCompSelByArchives.NodeMouseClick

        Dim obj1 As New Object


        If e.Node.Name <> "ArchiveNamesRootNode" Then
            LoadArchiveTimeDetailsByGroup(lstvArchiveNameCompSelByArchives, e.Node.Text)
        End If
        ' Runs the select-all handler directly after every click, including clicks on the root,
        ' with a placeholder sender and empty event args.
        CheckSelectall_CheckedChanged(obj1, New System.EventArgs)

    End Sub
    ''' <summary>
    ''' Both option buttons share this handler. Switching fires CheckedChanged on the button being
    ''' cleared and on the one being set, so SetStepDetails runs twice for each switch.
    ''' </summary>
    Private Sub ByDateRadiobutton_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optByreport.CheckedChanged, optByDate.CheckedChanged
        If optByDate.Checked = True Then
            SelectedCategory = "By Date"

        Else
            SelectedCategory = "By reports"
        End If
        SetStepDetails(Currentstep, True)
    End Sub
    ''' <summary>
    ''' Choosing "show results" disables the export group, and choosing "export results" enables it.
    ''' </summary>
    Private Sub Showresultsradiobutton_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optShowresults.CheckedChanged, optExportresults.CheckedChanged
        If optShowresults.Checked = True Then
            DisableExport(False)
        Else
            DisableExport(True)
        End If
    End Sub
    ''' <summary>
    ''' The argument is the Enabled value itself, so True enables the export group despite the
    ''' method's name.
    ''' </summary>
    Private Sub DisableExport(ByVal State As Boolean)
        gbExport.Enabled = State
    End Sub
    ''' <summary>
    ''' Opens a folder picker rooted at the desktop. The text box changes only when the user
    ''' confirms with OK; cancelling keeps the old path.
    ''' </summary>
    Private Sub ShowBrowseoption(ByVal locationholder As TextBox)
        Dim FB As New FolderBrowserDialog
        Try


            FB.ShowNewFolderButton = True
            FB.RootFolder = Environment.SpecialFolder.Desktop

            If FB.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                'output path
                locationholder.Text = FB.SelectedPath
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "ShowBrowseoption")
        End Try
    End Sub
    Private Sub ExportBrowseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExportBrowse.Click
        ShowBrowseoption(txtExportpath)
    End Sub

    Public Function IsPermissionReport(ByVal reportname As String) As Boolean

        Try


        Catch ex As Exception
            MessageBox.Show(ex.Message, "IsPermissionReport")
        End Try

    End Function
    ''' <summary>
    ''' Returns True when the folder's top level holds a .csv file whose name without extension
    ''' equals reporttocheck. String.Equals compares ordinally and is case-sensitive: "Sales.csv"
    ''' matches "Sales" but not "sales". A missing folder gives False.
    ''' </summary>
    Private Function IsvalidComparedArchive(ByVal comparedpath As String, ByVal reporttocheck As String) As Boolean
        IsvalidComparedArchive = False
        Dim Altreportname As String
        Try
            If System.IO.Directory.Exists(comparedpath) = True Then
                Dim sd() As String = IO.Directory.GetFiles(comparedpath, "*.csv")
                For cnt As Integer = 0 To sd.Length - 1
                    Altreportname = sd(cnt)
                    Altreportname = IO.Path.GetFileNameWithoutExtension(Altreportname)
                    If String.Equals(Altreportname, reporttocheck) = True Then
                        IsvalidComparedArchive = True
                        Exit For
                    End If
                Next
            End If


        Catch ex As Exception
            MessageBox.Show(ex.Message, "IsvalidComparedArchive")
        End Try
    End Function
    ''' <summary>
    ''' By-archives step for choosing the reference: shows its panel over category selection, with
    ''' Back and Next enabled and Finish disabled.
    ''' </summary>
    Public Sub GetReferenceselectionForwardByarchives()
        Try
            pnlCategorySelection.SendToBack()
            pnlRefSelByArchives.BringToFront()
            cmdBack.Enabled = True
            cmdNext.Enabled = True
            cmdFinish.Enabled = False
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetReferenceselectionForwardByarchives")
        End Try

    End Sub
    ''' <summary>
    ''' By-archives step for choosing compared archives. The panels of the two earlier steps are
    ''' sent back so this one is on top.
    ''' </summary>
    Public Sub GetComparedSelectionForwardByarchives()
        Try
            pnlCategorySelection.SendToBack()
            pnlRefSelByArchives.SendToBack()
            pnlCompSelByArchives.BringToFront()
            cmdBack.Enabled = True
            cmdNext.Enabled = True
            cmdFinish.Enabled = False
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetComparedSelectionForwardByarchives")
        End Try
    End Sub
    ''' <summary>
    ''' By-archives export settings step. All earlier by-archives panels are pushed back before this
    ''' panel is raised.
    ''' </summary>
    Public Sub GetExporSettingsForwardByarchives()
        Try
            pnlCategorySelection.SendToBack()
            pnlRefSelByArchives.SendToBack()
            pnlCompSelByArchives.SendToBack()


            pnlExportSettings.BringToFront()
            cmdBack.Enabled = True
            cmdNext.Enabled = True
            cmdFinish.Enabled = False
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetExporSettingsForwardByarchives")
        End Try
    End Sub
    ''' <summary>
    ''' Final by-archives step. Next is disabled and Finish enabled, so the wizard can only complete
    ''' or go back from here.
    ''' </summary>
    Public Sub GetSummaryPanelForwardByarchives()
        Try
            pnlCategorySelection.SendToBack()
            pnlRefSelByArchives.SendToBack()
            pnlCompSelByArchives.SendToBack()
            pnlExportSettings.SendToBack()
            SummaryPanel.BringToFront()
            cmdBack.Enabled = True
            cmdNext.Enabled = False
            cmdFinish.Enabled = True
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetSummaryPanelForwardByarchives")
        End Try
    End Sub
    ''' <summary>
    ''' First by-reports step. Next starts disabled here, unlike the by-archives steps. This and the
    ''' other by-reports steps have no Try, so exceptions reach the caller.
    ''' </summary>
    Public Sub GetReportselectionForwardByreports()

        pnlCategorySelection.SendToBack()
        PnlRepSelByReports.BringToFront()
        cmdBack.Enabled = True
        cmdNext.Enabled = False
        cmdFinish.Enabled = False

    End Sub
    ''' <summary>
    ''' Shows server selection, expands the splitter's second panel, and rebuilds the server tree by
    ''' clearing it and then calling UpdateTreeview and UpdateTreeview_Domains in that order.
    ''' </summary>
    Public Sub GetServerSelection_Forward_Byreports()
        pnlCategorySelection.SendToBack()
        PnlRepSelByReports.SendToBack()
        PnlServerSelByreports.BringToFront()
        SpCon5ServerSelByreports.Panel2Collapsed = False
        trvSerSettingsByreports.Nodes.Clear()
        UpdateTreeview()
        UpdateTreeview_Domains()
        cmdBack.Enabled = True
        cmdNext.Enabled = True
        cmdFinish.Enabled = False
    End Sub
    ''' <summary>
    ''' By-reports export settings step. Only the category panel is sent back before this panel is
    ''' raised.
    ''' </summary>
    Public Sub GetExporSettings_Forward_Byreports()
        pnlCategorySelection.SendToBack()
        pnlExportSettings.BringToFront()

        cmdBack.Enabled = True
        cmdNext.Enabled = True
        cmdFinish.Enabled = False
    End Sub
    ''' <summary>
    ''' Reference time-period step. Finish is enabled alongside Next, so the wizard can end here.
    ''' </summary>
    Public Sub GetReferenceServer_TimePeriods_byreports()
        pnlCategorySelection.SendToBack()
        PnlRepSelByReports.SendToBack()
        PnlServerSelByreports.SendToBack()
        pnlRefServerTimeSelByreports.BringToFront()
        cmdBack.Enabled = True
        cmdNext.Enabled = True
        cmdFinish.Enabled = True
    End Sub
    ''' <summary>
    ''' Compared time-period step. It sends back every earlier by-reports panel and keeps Finish
    ''' enabled.
    ''' </summary>
    Public Sub GetComparedServer_TimePeriods_byreports()
        pnlCategorySelection.SendToBack()
        PnlRepSelByReports.SendToBack()
        PnlServerSelByreports.SendToBack()
        pnlRefServerTimeSelByreports.SendToBack()
        pnlCompTimeSelection.BringToFront()
        cmdBack.Enabled = True
        cmdNext.Enabled = True
        cmdFinish.Enabled = True
    End Sub
    ''' <summary>
    ''' By-reports summary. Only the category and export panels are sent back before SummaryPanel is
    ''' raised; Next is disabled and Finish enabled.
    ''' </summary>
    Public Sub GetSummaryPanel_Forward_Byreports()
        pnlCategorySelection.SendToBack()
        pnlExportSettings.SendToBack()
        SummaryPanel.BringToFront()
        cmdBack.Enabled = True
        cmdNext.Enabled = False
        cmdFinish.Enabled = True
    End Sub

End Class
