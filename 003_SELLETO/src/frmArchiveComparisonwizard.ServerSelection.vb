' Lets the user choose, for each report row in the grid, one reference and several compared
' servers (or domains) through the shared checklist dialog objProgressDlg. The choices are stored
' as vbCrLf-terminated text in grid cells, and the tree view is rebuilt from those cells. The
' dialog's apply-to-reports event spreads the current checks across every row, testing each
' report's own candidates and listing mismatches in a ValidationDialog. The grid, the combo mode
' ("Server reports" or "Domain reports"), objProgressDlg and the lists InvalidReferenceReportList
' and _InvalidServerList are shared state. The dialog's IsReference flag, set before it is shown,
' later decides which apply routine runs.
Imports System.DirectoryServices
Imports Pelvera.Office.Application.Word
Imports Pelvera.Office.Application.Common
Imports Pelvera.ReportViewer.Manager
Imports System.Text

Partial Public Class frmArchiveComparisonwizard
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles clicks on the four button columns of a report row. Each button edits the cell
    ''' directly to its left (ColumnIndex - 1), so that value column must stay immediately before
    ''' its button. Each branch loads the candidates for the row's report, configures
    ''' objProgressDlg, pre-checks what the cell already holds, shows the dialog modally and writes
    ''' the checked items back on OK.
    ''' </summary>
    Private Sub DataGridView_ServerSelection_byreports_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgServerSelByreports.CellContentClick
        ' Header clicks give RowIndex -1, so they skip editing but still reach the tree rebuild at
        ' the end.
        If e.RowIndex >= 0 Then
            If dgServerSelByreports.Columns(e.ColumnIndex).Name = "Add reference Server" Then

                Dim _ReferenceServerList As New Dictionary(Of String, String)
                GetServersForSelectedReport(CType(dgServerSelByreports.Rows(e.RowIndex).Cells("ReportName").Value, String), _ReferenceServerList)
                ' IsReference is read later by ApplyToall when the dialog raises its apply event,
                ' so it must be set before ShowDialog. Select all and Clear all are hidden because
                ' a reference takes a single item.
                objProgressDlg.IsReference = True
                objProgressDlg.AddNodesFromdictionary(_ReferenceServerList)
                objProgressDlg.CmdSelectAll.Visible = False
                objProgressDlg.cmdClearAll.Visible = False
                objProgressDlg.Text = "Select reference server"

                ' This parses as (Value = "") = False, so pre-checking happens only when the left
                ' cell already holds text.
                If dgServerSelByreports.Rows(e.RowIndex).Cells(e.ColumnIndex - 1).Value = "" = False Then
                    CheckPreviousItemsReference(CType(dgServerSelByreports.Rows(e.RowIndex).Cells(e.ColumnIndex - 1).Value, String), objProgressDlg)
                End If

                objProgressDlg.ShowDialog()

                If objProgressDlg.DialogResult = System.Windows.Forms.DialogResult.OK Then

                    ' Only the first checked item is kept, followed by vbCrLf; AddNodes trims that
                    ' ending off when building the tree. The grid's current edit is then
                    ' committed.
                    dgServerSelByreports.Rows(e.RowIndex).Cells(e.ColumnIndex - 1).Value = objProgressDlg.chklstServer.CheckedItems(0).ToString & vbCrLf
                    dgServerSelByreports.CommitEdit(DataGridViewDataErrorContexts.Commit)
                End If


            ElseIf dgServerSelByreports.Columns(e.ColumnIndex).Name = "Add compared Servers" Then

                Dim _ServerList As New Dictionary(Of String, String)
                GetServersForSelectedReport(CType(dgServerSelByreports.Rows(e.RowIndex).Cells("ReportName").Value, String), _ServerList)
                objProgressDlg.IsReference = False
                objProgressDlg.AddNodesFromdictionary(_ServerList)
                objProgressDlg.CmdSelectAll.Visible = True
                objProgressDlg.cmdClearAll.Visible = True
                objProgressDlg.Text = "Select compared server(s)"

                If dgServerSelByreports.Rows(e.RowIndex).Cells(e.ColumnIndex - 1).Value = "" = False Then
                    Dim _SelectedList As New List(Of String)
                    Dim strCellText As String = String.Empty
                    strCellText = CType(dgServerSelByreports.Rows(e.RowIndex).Cells(e.ColumnIndex - 1).Value, String)
                    ' Stored text has each item followed by vbCrLf, so "SRV1" & vbCrLf & "SRV2" &
                    ' vbCrLf splits into {"SRV1","SRV2",""}. The empty last piece fails the test
                    ' below, leaving two items to pre-check.
                    Dim ValueList As String() = Split(strCellText, vbCrLf)
                    For index As Integer = 0 To ValueList.Length - 1
                        If ValueList(index) = "" = False Then

                            _SelectedList.Add(ValueList(index))
                        End If
                    Next
                    CheckPreviousItems_Compared(_SelectedList, objProgressDlg)
                End If

                objProgressDlg.ShowDialog()

                If objProgressDlg.DialogResult = System.Windows.Forms.DialogResult.OK Then

                    Dim sb As New System.Text.StringBuilder
                    ' The cell is emptied first and rebuilt in CheckedItems order, giving e.g. "A"
                    ' & vbCrLf & "B" & vbCrLf; with nothing checked it stays empty.
                    dgServerSelByreports.Rows(e.RowIndex).Cells(e.ColumnIndex - 1).Value = ""
                    For Each item As String In objProgressDlg.chklstServer.CheckedItems

                        dgServerSelByreports.Rows(e.RowIndex).Cells(e.ColumnIndex - 1).Value = dgServerSelByreports.Rows(e.RowIndex).Cells(e.ColumnIndex - 1).Value & item & vbCrLf


                    Next


                End If
            ElseIf dgServerSelByreports.Columns(e.ColumnIndex).Name = "Add reference domain" Then
                ' Follows the reference-server flow, but the candidates are a plain list of
                ' domains, loaded with AddNodes instead of AddNodesFromdictionary.
                Dim _DomainList As New List(Of String)
                GetDomians_ForSelectedReport(CType(dgServerSelByreports.Rows(e.RowIndex).Cells("ReportName").Value, String), _DomainList)
                objProgressDlg.IsReference = True
                objProgressDlg.AddNodes(_DomainList)
                objProgressDlg.CmdSelectAll.Visible = False
                objProgressDlg.cmdClearAll.Visible = False
                objProgressDlg.Text = "Select reference domain"
                If dgServerSelByreports.Rows(e.RowIndex).Cells(e.ColumnIndex - 1).Value = "" = False Then
                    CheckPreviousItemsReference(CType(dgServerSelByreports.Rows(e.RowIndex).Cells(e.ColumnIndex - 1).Value, String), objProgressDlg)
                End If


                objProgressDlg.ShowDialog()

                If objProgressDlg.DialogResult = System.Windows.Forms.DialogResult.OK Then

                    dgServerSelByreports.Rows(e.RowIndex).Cells(e.ColumnIndex - 1).Value = objProgressDlg.chklstServer.CheckedItems(0).ToString & vbCrLf
                    dgServerSelByreports.CommitEdit(DataGridViewDataErrorContexts.Commit)
                End If

            ElseIf dgServerSelByreports.Columns(e.ColumnIndex).Name = "Add compared domain(s)" Then
                ' Follows the compared-servers flow using domains; the same vbCrLf cell format is
                ' parsed and rebuilt.
                Dim _DomainList As New List(Of String)
                GetDomians_ForSelectedReport(CType(dgServerSelByreports.Rows(e.RowIndex).Cells("ReportName").Value, String), _DomainList)
                objProgressDlg.IsReference = False
                objProgressDlg.AddNodes(_DomainList)
                objProgressDlg.CmdSelectAll.Visible = True
                objProgressDlg.cmdClearAll.Visible = True
                objProgressDlg.Text = "Select compared domain(s)"

                If dgServerSelByreports.Rows(e.RowIndex).Cells(e.ColumnIndex - 1).Value = "" = False Then
                    Dim _SelectedList As New List(Of String)
                    Dim strCellText As String = String.Empty
                    strCellText = CType(dgServerSelByreports.Rows(e.RowIndex).Cells(e.ColumnIndex - 1).Value, String)
                    Dim ValueList As String() = Split(strCellText, vbCrLf)
                    For index As Integer = 0 To ValueList.Length - 1
                        If ValueList(index) = "" = False Then

                            _SelectedList.Add(ValueList(index))
                        End If
                    Next

                    CheckPreviousItems_Compared(_SelectedList, objProgressDlg)

                End If

                objProgressDlg.ShowDialog()

                If objProgressDlg.DialogResult = System.Windows.Forms.DialogResult.OK Then

                    Dim sb As New System.Text.StringBuilder
                    dgServerSelByreports.Rows(e.RowIndex).Cells(e.ColumnIndex - 1).Value = ""
                    For Each item As String In objProgressDlg.chklstServer.CheckedItems

                        dgServerSelByreports.Rows(e.RowIndex).Cells(e.ColumnIndex - 1).Value = dgServerSelByreports.Rows(e.RowIndex).Cells(e.ColumnIndex - 1).Value & item & vbCrLf


                    Next

                End If
            End If

        End If
        ' The tree is rebuilt from the whole grid after every click, including cancelled dialogs.
        ' Only one of the two update calls does work, depending on the mode selected in
        ' CboRepSelByreports.
        trvSerSettingsByreports.Nodes.Clear()
        UpdateTreeview()
        UpdateTreeview_Domains()

    End Sub

    ''' <summary>
    ''' In server mode, rebuilds one tree branch per grid row from its ReportName, Refserver and
    ''' Compserver cells. There is no Return, so the result is False. Any exception, such as
    ''' selecting Nodes(0) when the grid has no rows, is caught and ignored, which can leave a
    ''' partly built tree.
    ''' </summary>
    Public Function UpdateTreeview() As Boolean

        Try
            If CboRepSelByreports.SelectedItem = "Server reports" Then
                SpCon5ServerSelByreports.Panel2Collapsed = False
                For Each itm_value As DataGridViewRow In dgServerSelByreports.Rows

                    Dim ValueList As New List(Of String)
                    ' Compserver uses the vbCrLf format written by the click handler; empty
                    ' pieces, such as the one after the final vbCrLf, are skipped.
                    Dim ServerList As String() = Split(CType(itm_value.Cells("Compserver").Value, String), vbCrLf)
                    For index As Integer = 0 To ServerList.Length - 1
                        If IsNothing(ServerList(index)) = False Then


                            If ServerList(index) = "" = False Then


                                ValueList.Add(ServerList(index))

                            End If
                        End If
                    Next

                    AddNodes(trvSerSettingsByreports, CType(itm_value.Cells("Refserver").Value, String), ValueList, CType(itm_value.Cells("ReportName").Value, String))

                Next
                trvSerSettingsByreports.ExpandAll()
                ' Nodes(0) is the first report's branch.
                trvSerSettingsByreports.SelectedNode = trvSerSettingsByreports.Nodes(0)
            End If

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Domain-mode counterpart of UpdateTreeview that reads the Refdomain and Compdomain cells
    ''' instead; it likewise returns False and swallows exceptions.
    ''' </summary>
    Public Function UpdateTreeview_Domains() As Boolean

        Try
            If CboRepSelByreports.SelectedItem = "Domain reports" Then
                SpCon5ServerSelByreports.Panel2Collapsed = False
                For Each itm_value As DataGridViewRow In dgServerSelByreports.Rows

                    Dim ValueList As New List(Of String)
                    Dim DomainList As String() = Split(CType(itm_value.Cells("Compdomain").Value, String), vbCrLf)
                    For index As Integer = 0 To DomainList.Length - 1
                        If IsNothing(DomainList(index)) = False Then


                            If DomainList(index) = "" = False Then


                                ValueList.Add(DomainList(index))

                            End If
                        End If
                    Next

                    AddNodes(trvSerSettingsByreports, CType(itm_value.Cells("Refdomain").Value, String), ValueList, CType(itm_value.Cells("ReportName").Value, String))

                Next
                trvSerSettingsByreports.ExpandAll()
                trvSerSettingsByreports.SelectedNode = trvSerSettingsByreports.Nodes(0)
            End If

        Catch ex As Exception

        End Try
    End Function


    ''' <summary>
    ''' Builds one report branch: a node keyed and labelled by report name, with "Reference Server"
    ''' and "Compared Server" children holding the leaves, even in domain mode. Children are found
    ''' by key through the collection indexer, which returns the first node with that key. Two rows
    ''' with the same report name therefore put all their leaves under the first branch.
    ''' </summary>
    Public Sub AddNodes(ByVal trref As TreeView, ByVal rootserver As String, ByVal items As List(Of String), ByVal reportname As String)

        Try

            trref.Nodes.Add(reportname, reportname)
            trref.Nodes(reportname).Nodes.Add("Reference Server", "Reference Server")
            trref.Nodes(reportname).Nodes.Add("Compared Server", "Compared Server")
            ' Trim strips the trailing vbCrLf stored by the click handler, so "SRV1" & vbCrLf
            ' becomes the leaf "SRV1". An empty reference still gets a leaf.
            If rootserver = "" = False Then
                trref.Nodes(reportname).Nodes("Reference Server").Nodes.Add(rootserver.Trim)
            Else
                trref.Nodes(reportname).Nodes("Reference Server").Nodes.Add(rootserver)
            End If


            For Each i As String In items
                trref.Nodes(reportname).Nodes("Compared Server").Nodes.Add(i)
            Next
        Catch ex As Exception

        End Try


    End Sub
    ''' <summary>
    ''' Raised by the selection dialog when the user asks to apply the current checks to all
    ''' reports.
    ''' </summary>
    Private Sub objProgressDlg_OnApplytoreportsClicked() Handles objProgressDlg.OnApplytoreportsClicked

        ApplyToall()

    End Sub
    ''' <summary>
    ''' Collects the dialog's checked items without duplicates and passes them to the reference or
    ''' compared routine, chosen by the IsReference value set when the dialog was opened. With
    ''' nothing checked it only shows a message and leaves the dialog open; exceptions are
    ''' swallowed.
    ''' </summary>
    Public Sub ApplyToall()
        Dim itmlst As New List(Of String)
        Try
            Dim SelectedItemcollection As CheckedListBox.CheckedItemCollection

            SelectedItemcollection = objProgressDlg.chklstServer.CheckedItems
            If SelectedItemcollection.Count > 0 Then
                If objProgressDlg.IsReference = True Then
                    For Each itm As String In SelectedItemcollection
                        If itmlst.Contains(itm) = False Then

                            itmlst.Add(itm)
                        End If
                    Next

                    ApplyCommonItem_Reference(itmlst)

                ElseIf objProgressDlg.IsReference = False Then

                    For Each itm As String In SelectedItemcollection
                        If itmlst.Contains(itm) = False Then

                            itmlst.Add(itm)
                        End If
                    Next

                    ApplyCommonItem_Compared(itmlst)
                End If

            Else

                MessageBox.Show("Please select a item for applying", "Applytoall", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Sets the first selected item as the reference for every row whose report offers it, after
    ''' closing the dialog. Matching is case-insensitive because both sides are upper-cased. The
    ''' cell receives the item as selected, without the vbCrLf the click handler adds. Reports where
    ''' no candidate matches are collected and shown at the end.
    ''' </summary>
    Public Sub ApplyCommonItem_Reference(ByVal itemlist As List(Of String))

        objProgressDlg.Close()
        InvalidReferenceReportList.Clear()
        _InvalidServerList.Clear()
        For index As Integer = 0 To dgServerSelByreports.Rows.Count - 1
            Dim _DomainList As New List(Of String)
            Dim Serverlist As New Dictionary(Of String, String)
            Dim value As String = String.Empty

            If CboRepSelByreports.SelectedItem = "Domain reports" Then
                GetDomians_ForSelectedReport(CType(dgServerSelByreports.Rows(index).Cells("ReportName").Value, String), _DomainList)
                ' Only itemlist(0) is used; ApplyToall only calls this with a non-empty list.
                value = CStr(itemlist(0).ToString)


                For Each i As String In _DomainList

                    Dim s As String = String.Empty
                    value = value.ToUpper
                    s = i.ToUpper
                    ' Non-matching candidates seen before a match are recorded, and a match exits
                    ' the loop, so the recorded count then stays below the candidate count.
                    ' Example: candidates {"DOM1","DOM2"} and item "dom2" record one entry, set
                    ' Refdomain to "dom2" and do not flag the report.
                    If String.Equals(value, s) Then
                        dgServerSelByreports.Rows(index).Cells("Refdomain").Value = CStr(itemlist(0).ToString)
                        Exit For
                    Else
                        If _InvalidServerList.Contains(i) = False Then

                            _InvalidServerList.Add(i)
                        End If
                    End If
                Next

                ' A report is flagged only when every candidate was recorded as non-matching. A
                ' report with no candidates is never flagged, and its cell is left unchanged.
                If (_InvalidServerList.Count > 0) And (_DomainList.Count > 0) Then
                    If _InvalidServerList.Count = _DomainList.Count Then

                        If InvalidReferenceReportList.Contains(CType(dgServerSelByreports.Rows(index).Cells("ReportName").Value, String)) = False Then

                            InvalidReferenceReportList.Add(CType(dgServerSelByreports.Rows(index).Cells("ReportName").Value, String))
                        End If

                    End If


                End If

                ' This list is cleared per row, so the count test compares only this report's
                ' candidates.
                _InvalidServerList.Clear()
            Else
                ' Server mode does the same check against the values of the report's server
                ' dictionary and writes the Refserver cell.
                GetServersForSelectedReport(CType(dgServerSelByreports.Rows(index).Cells("ReportName").Value, String), Serverlist)
                value = CStr(itemlist(0).ToString)

                For Each i As String In Serverlist.Values
                    Dim s As String = String.Empty
                    value = value.ToUpper
                    s = i.ToUpper
                    If String.Equals(value, s) Then
                        dgServerSelByreports.Rows(index).Cells("Refserver").Value = CStr(itemlist(0).ToString)
                        Exit For
                    Else
                        If _InvalidServerList.Contains(i) = False Then
                            _InvalidServerList.Add(i)
                        End If
                    End If
                Next

                If (_InvalidServerList.Count > 0) And (Serverlist.Count > 0) Then
                    If _InvalidServerList.Count = Serverlist.Count Then

                        If InvalidReferenceReportList.Contains(CType(dgServerSelByreports.Rows(index).Cells("ReportName").Value, String)) = False Then

                            InvalidReferenceReportList.Add(CType(dgServerSelByreports.Rows(index).Cells("ReportName").Value, String))
                        End If

                    End If


                End If

                _InvalidServerList.Clear()

            End If
        Next

        ' The flagged report names are shown once, after all rows are processed.
        DisplayNotApplicableReports(InvalidReferenceReportList)
    End Sub

    ''' <summary>
    ''' Lists the given report names in a modal ValidationDialog with the cancel button hidden, then
    ''' disposes it. An empty list shows nothing.
    ''' </summary>
    Public Sub DisplayNotApplicableReports(ByVal reportlist As List(Of String))

        Try
            If reportlist.Count > 0 Then
                Dim reportDialog As New ValidationDialog
                reportDialog.Label1.Text = "The following reports does not have any data for the selected server.Please select valid reference server for the report(s)."
                reportDialog.Text = "Report list"
                reportDialog.ListView1.Items.Clear()
                reportDialog.cmdCancel.Visible = False
                For Each report As String In reportlist
                    reportDialog.ListView1.Items.Add(report)
                Next
                reportDialog.ShowDialog()
                reportDialog.Dispose()

            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Tests every selected item against each row's candidates and gathers, per report, the items
    ''' that report lacks into one ValidationDialog as groups; afterwards ApplyServers receives the
    ''' full selected list. The selection dialog is closed first, and the shared lists are cleared
    ''' at the start and after each row.
    ''' </summary>
    Public Sub ApplyCommonItem_Compared(ByVal itemlist As List(Of String))

        Dim reportDialog As New ValidationDialog
        objProgressDlg.Close()
        InvalidReferenceReportList.Clear()
        _InvalidServerList.Clear()
        reportDialog.ListView1.Items.Clear()
        Try

            For index As Integer = 0 To dgServerSelByreports.Rows.Count - 1
                Dim _DomainList As New List(Of String)
                Dim Serverlist As New Dictionary(Of String, String)
                Dim value As String = String.Empty

                If CboRepSelByreports.SelectedItem = "Domain reports" Then
                    GetDomians_ForSelectedReport(CType(dgServerSelByreports.Rows(index).Cells("ReportName").Value, String), _DomainList)


                    ' Every selected item is tested here, unlike the reference case, which uses
                    ' only the first; ApplyToall has already removed duplicates.
                    For Each itm As String In itemlist
                        If ISItemPresent_InList(itm, _DomainList) = False Then
                            If _InvalidServerList.Contains(itm) = False Then
                                _InvalidServerList.Add(itm)
                            End If
                        End If
                    Next
                    ' InvalidReferenceReportList is cleared at the end of each row, so here it
                    ' holds at most the current report; the per-report grouping shown to the user
                    ' comes from AddItemsAsGroup.
                    If _InvalidServerList.Count > 0 Then
                        If InvalidReferenceReportList.Contains(CType(dgServerSelByreports.Rows(index).Cells("ReportName").Value, String)) = False Then
                            InvalidReferenceReportList.Add(CType(dgServerSelByreports.Rows(index).Cells("ReportName").Value, String))
                        End If
                    End If

                    If _InvalidServerList.Count > 0 Then
                        AddItemsAsGroup(CType(dgServerSelByreports.Rows(index).Cells("ReportName").Value, String), _InvalidServerList, reportDialog)
                    End If

                    _InvalidServerList.Clear()
                    InvalidReferenceReportList.Clear()
                Else
                    GetServersForSelectedReport(CType(dgServerSelByreports.Rows(index).Cells("ReportName").Value, String), Serverlist)

                    For Each itm As String In itemlist
                        If IsitemPresent_InDictionary(itm, Serverlist) = False Then
                            If _InvalidServerList.Contains(itm) = False Then
                                _InvalidServerList.Add(itm)
                            End If
                        End If
                    Next
                    If _InvalidServerList.Count > 0 Then
                        If InvalidReferenceReportList.Contains(CType(dgServerSelByreports.Rows(index).Cells("ReportName").Value, String)) = False Then
                            InvalidReferenceReportList.Add(CType(dgServerSelByreports.Rows(index).Cells("ReportName").Value, String))
                        End If
                    End If

                    If _InvalidServerList.Count > 0 Then
                        AddItemsAsGroup(CType(dgServerSelByreports.Rows(index).Cells("ReportName").Value, String), _InvalidServerList, reportDialog)
                    End If
                    _InvalidServerList.Clear()
                    InvalidReferenceReportList.Clear()
                End If


            Next

            reportDialog.Label1.Text = "The following shows the list of server(s) not applicable for the selcted report(s).Only the server(s) applicable will be applied to the report(s)."
            reportDialog.Text = "Report list"
            reportDialog.Height = 350

            ' The dialog appears only when some report lacks some selected item.
            If reportDialog.ListView1.Items.Count > 0 Then
                reportDialog.ShowDialog()
            End If
            ' A dialog that was never shown keeps DialogResult None, so with no mismatches the
            ' items are applied directly. Once shown, only OK proceeds; any other closing result
            ' skips ApplyServers.
            If (reportDialog.DialogResult = DialogResult.OK) Or (reportDialog.DialogResult = DialogResult.None) Then
                ApplyServers(itemlist)
            End If
            reportDialog.Dispose()

        Catch ex As Exception

        End Try

    End Sub

End Class
