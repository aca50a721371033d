' Applies a chosen set of time periods to the server/domain nodes under each report in the
' comparison time-selection tree. It first finds the nodes whose exported periods lack a requested
' period and lists them, grouped by report, in a ValidationDialog. It then adds the periods to
' every node that the dialog does not list. A top-level tree node counts as a report only when its
' Name is "Comptimeperiodreport" plus its Text. A server and its report are joined into one
' "server-report" key, which links tree nodes, exported-period lookups and dialog entries. The
' remaining handlers collapse or restore split panels, uncheck list items and build a three-level
' archive tree, and each method logs exceptions through WriteToLog instead of rethrowing.
Imports System.Threading.Thread
Partial Public Class frmArchiveComparisonwizard
    Inherits System.Windows.Forms.Form

#Region "Constants"
#End Region

    ''' <summary>
    ''' Validation and application run in one pass. Missing servers are gathered per report into the
    ''' dialog. If the user confirms, or if the dialog never opened, every pair that was not listed
    ''' receives the periods.
    ''' </summary>
    Public Sub ApplyTimePeriodAccrossDomainsCompared(ByVal itemtoapply As List(Of String))
        Dim arrlist As New List(Of String)
        Dim obj As New ValidationDialog
        Dim comparedlist As New List(Of String)
        Try
            For Each node As TreeNode In trvCompTimeSelection.Nodes
                ' Top-level nodes without the report naming pattern are skipped here, but they
                ' still reach AddItemsAsGroup below with an empty list.
                If node.Name = "Comptimeperiodreport" & node.Text Then
                    For Each chid As TreeNode In trvCompTimeSelection.Nodes("Comptimeperiodreport" & node.Text).Nodes
                        Dim exportedList As New List(Of String)
                        Dim keyvariable As String = String.Empty
                        ' For example, server "SRV1" under report "CPU" gives the key "SRV1-CPU",
                        ' which is used to fetch that pair's exported periods.
                        keyvariable = chid.Text & "-" & node.Text
                        exportedList = GetExportedTimeperiods(keyvariable)
                        For Each item As String In itemtoapply
                            ' A server is recorded once if even one requested period is absent
                            ' from its exports; the Contains check stops duplicates when several
                            ' periods are missing.
                            If Not ISItemPresent_InList(item, exportedList) Then
                                If Not arrlist.Contains(chid.Text) Then
                                    arrlist.Add(chid.Text)
                                End If
                            End If
                        Next
                    Next
                End If
                AddItemsAsGroup(node.Text, arrlist, obj)
                ' The list is reused for the next report, so it must be emptied after each group
                ' has been added.
                arrlist.Clear()
            Next

            ' The dialog opens only when at least one server is listed; otherwise its DialogResult
            ' keeps the form default of None.
            If obj.ListView1.Items.Count > 0 Then
                obj.Label1.Text = "The following shows the list of reports with servers/domains that don't have any data for the selected time period.Time period will be applied only to applicable servers"
                obj.Text = "Report list"
                obj.Height = 350
                obj.ShowDialog()
            End If
            ' Accepting None lets periods be applied when no dialog was shown. Cancelling the
            ' dialog applies nothing.
            If obj.DialogResult = DialogResult.OK Or obj.DialogResult = Windows.Forms.DialogResult.None Then
                Dim ValidList As New List(Of String)
                ' The listed pairs become "item-group" keys to exclude. They can match tree keys
                ' only if each group Name equals its report node's text.
                FilterInvalidListItems(obj, ValidList)
                ApplyItemsToApplicableList(itemtoapply, ValidList)
            End If
            ' Dispose sits inside the Try, so it is skipped when an earlier step throws.
            obj.Dispose()
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "ApplyTimePeriodAccrossDomainsCompared")
        End Try
    End Sub

    ''' <summary>
    ''' Adds a key for every item of every dialog group to the caller's list, skipping keys that are
    ''' already present.
    ''' </summary>
    Public Sub FilterInvalidListItems(ByVal objdialog As ValidationDialog, ByRef comparedlist As List(Of String))
        Try
            For Each group As ListViewGroup In objdialog.ListView1.Groups
                For Each item As ListViewItem In group.Items
                    If Not comparedlist.Contains(item.Text & "-" & group.Name) Then
                        comparedlist.Add(item.Text & "-" & group.Name)
                    End If
                Next
            Next
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "FilterInvalidListItems")
        End Try
    End Sub

    ''' <summary>
    ''' Goes over the same report/server structure as the validation pass and applies the periods
    ''' only to pairs whose "child-report" key is not in the ignore list.
    ''' </summary>
    Public Sub ApplyItemsToApplicableList(ByVal itemstoapply As List(Of String), ByVal itemstoignore As List(Of String))
        Try
            For Each node As TreeNode In trvCompTimeSelection.Nodes
                If node.Name = "Comptimeperiodreport" & node.Text Then
                    For Each child As TreeNode In trvCompTimeSelection.Nodes("Comptimeperiodreport" & node.Text).Nodes
                        If Not ISItemPresent_InList(child.Text & "-" & node.Text, itemstoignore) Then
                            AddTimePeriodtoDomainCompared(child, itemstoapply)
                        End If
                    Next
                End If
            Next
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "ApplyItemsToApplicableList")
        End Try
    End Sub

    ''' <summary>
    ''' Only items whose current check state equals orginalstate are changed to statetochange, so
    ''' other items are left as they are.
    ''' </summary>
    Private Sub ClearAllItems(ByVal displayarea As ListView, ByVal orginalstate As Boolean, ByVal statetochange As Boolean)
        Try
            For Each item As ListViewItem In displayarea.Items
                If item.Checked = orginalstate Then item.Checked = statetochange
            Next
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "ClearAllItems")
        End Try
    End Sub

    ''' <summary>
    ''' Hides the reports panel and shows the toolstrip control that restores it; the handler at 100
    ''' reverses both settings.
    ''' </summary>
    Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TlbutHide.Click
        Try
            spCon3ByArchives.Panel2Collapsed = True
            toolstripShowReport.Visible = True
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "ToolStripButton3_Click")
        End Try
    End Sub

    Private Sub toolstripShowReports_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolstripShow.Click
        Try
            spCon3ByArchives.Panel2Collapsed = False
            toolstripShowReport.Visible = False
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "toolstripShowReports_Click")
        End Try
    End Sub

    ''' <summary>
    ''' Same collapse-and-restore pairing as the handlers above, applied to the archive-selection
    ''' split container with the handler at 119.
    ''' </summary>
    Private Sub ToolStripButton2_Click_2(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click

        Try
            spcontComparebyArchiveSeleItems.Panel2Collapsed = True
            ToolStripShowCompReports.Visible = True
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "ToolStripButton2_Click_2")
        End Try
    End Sub

    Private Sub ToolStripButton3_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click
        Try
            spcontComparebyArchiveSeleItems.Panel2Collapsed = False
            ToolStripShowCompReports.Visible = False
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "ToolStripButton3_Click_1")
        End Try
    End Sub

    Private Sub chkClearAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ' Runs only when the select-all checkbox is checked, and then unchecks every checked
            ' archive item.
            If ChkSelallCompSelByArchives.Checked = True Then
                ClearAllItems(lstvArchiveNameCompSelByArchives, True, False)
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "chkClearAll_CheckedChanged")
        End Try
    End Sub

    ''' <summary>
    ''' Builds a root node with one child per non-empty RootItems entry. Under each child go the
    ''' Itemstoload entries that contain that root name as a substring, so one entry can appear
    ''' under several roots.
    ''' </summary>
    Private Sub LoadTrvItemsByCategoryServerReports(ByVal RootItems As List(Of String), ByVal Itemstoload As List(Of String), ByVal displaytext As String, ByVal trvview As TreeView)
        Try
            trvview.Nodes.Clear()
            If Not Itemstoload.Count = 0 Then
                trvview.Nodes.Add("ArchiveNamesRootNode", displaytext)
                For Each filename As String In RootItems
                    If Not filename = "" Then
                        trvview.Nodes("ArchiveNamesRootNode").Nodes.Add("ArchiveNamesSubNodes" & filename, filename)
                        For Each filenam As String In Itemstoload
                            If Not String.IsNullOrEmpty(filenam) Then
                                If filenam.Contains(filename) Then
                                    ' Sub-node keys are checked first, so a repeated entry is
                                    ' added only once under the same root.
                                    If Not trvview.Nodes("ArchiveNamesRootNode").Nodes("ArchiveNamesSubNodes" & filename).Nodes.ContainsKey("ArchiveNamesSubNodes1" & filenam) Then
                                        trvview.Nodes("ArchiveNamesRootNode").Nodes("ArchiveNamesSubNodes" & filename).Nodes.Add("ArchiveNamesSubNodes1" & filenam, filenam)
                                    End If
                                End If
                            End If

                        Next
                    End If
                Next
            Else
                ' With nothing to load, a single placeholder root is shown instead, even if
                ' RootItems has entries.
                trvview.Nodes.Add("ArchiveNamesRootNode", "There are no reports available for the selected item")
            End If
            trvview.ExpandAll()

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "LoadTreeviewItemsbyCategory")
        End Try
    End Sub

End Class
