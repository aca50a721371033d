' Drives the wizard step where users choose which exported time periods to compare. It reads the
' distinct exported dates for a report from the tblArchiveHistory table in the Archive.src store
' through late-bound ADO objects, and fills the shared objtimeperiodselection dialog with them.
' Two trees hold the choices: trvRefServerTimeSelByreports for the reference side and
' trvCompTimeSelection for the compared side. In each, report roots carry server or domain
' children, and chosen dates sit beneath those children. Every handler tells node kinds apart by
' the convention that a node's Name equals a fixed prefix followed by its Text. Chosen dates are
' written into the trees by the AddTimePeriodtoDomain helpers, and the two IsTimeSelectedForAll
' functions check that every child has at least one date.
Partial Public Class frmArchiveComparisonwizard
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns the exported dates in recordset order for a report key, which callers build as child
    ''' text, "-", then report text. The list comes back empty when the connection or recordset does
    ''' not open, and also after a logged exception.
    ''' </summary>
    Function GetExportedTimeperiods(ByVal reportname As String) As List(Of String)
        Dim cnHistory As Object = Nothing
        Dim rsHistory As Object = Nothing
        Dim sSQL As String = String.Empty
        Dim retVal As List(Of String) = New List(Of String)
        Try
            retVal.Clear()
            cnHistory = CreateObject("ADODB.Connection")
            rsHistory = CreateObject("ADODB.RecordSet")
            ' When the connection fails, no query runs, but CloseConnection below is still called
            ' and the empty list is returned.
            If (OpenConnection(cnHistory, CurrentPath("Archive.src", True))) Then

                sSQL = "Select distinct [Exported Date] from [tblArchiveHistory] where [ServerReportName]=" & Quotes(reportname)

                If (OpenRecordSet(rsHistory, sSQL, cnHistory, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)) Then
                    While (Not rsHistory.eof)
                        ' The field value is an Object and is converted to String when added. The
                        ' Contains check keeps the list free of repeats whatever the recordset
                        ' yields.
                        If Not retVal.Contains(rsHistory("Exported Date").Value) Then
                            retVal.Add(rsHistory("Exported Date").Value)
                        End If
                        rsHistory.movenext()
                    End While
                End If
                CloseRecordset(rsHistory, True)
            End If
            CloseConnection(cnHistory)
        Catch ex As Exception
            ' Inside a Catch, VB fills the Err object from the exception, so Err.Number and
            ' Err.Description describe ex.
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetExportedTimeperiods")
            If Not rsHistory Is Nothing Then CloseRecordset(rsHistory, True)
            If Not cnHistory Is Nothing Then CloseConnection(cnHistory)
        Finally
            ' This block only drops the references; closing happens on the normal path or in the
            ' Catch.
            If Not cnHistory Is Nothing Then
                cnHistory = Nothing
            End If
            If Not rsHistory Is Nothing Then
                rsHistory = Nothing
            End If
        End Try
        Return retVal
    End Function

    ''' <summary>
    ''' Builds a map from exported date to export path and also appends each new date to the
    ''' caller's timeperiodlist, so that list is changed in place. DISTINCT applies to the path and
    ''' date pair, so one date can arrive with several paths, and only the first path seen is kept.
    ''' Example: rows (P1, D1), (P2, D1), (P3, D2) give the map {D1: P1, D2: P3}, and D1 and D2 are
    ''' added to the list if absent.
    ''' </summary>
    Function GetExportedTimeperiodsUsingDictionary(ByVal reportname As String, ByVal timeperiodlist As List(Of String)) As Dictionary(Of String, String)
        Dim cnHistory As Object = Nothing
        Dim rsHistory As Object = Nothing
        Dim sSQL As String = String.Empty
        Dim retVal As Dictionary(Of String, String) = New Dictionary(Of String, String)
        Try
            retVal.Clear()
            cnHistory = CreateObject("ADODB.Connection")
            rsHistory = CreateObject("ADODB.RecordSet")
            If (OpenConnection(cnHistory, CurrentPath("Archive.src", True))) Then

                sSQL = "Select distinct [ExportPath], [Exported Date] from [tblArchiveHistory] where [ServerReportName]=" & Quotes(reportname)

                If (OpenRecordSet(rsHistory, sSQL, cnHistory, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)) Then
                    While (Not rsHistory.eof)
                        ' Dictionary.Add throws on a repeated key, so this check is what lets a
                        ' second path for the same date be skipped rather than aborting the loop.
                        If Not retVal.ContainsKey(rsHistory("Exported Date").Value) Then
                            retVal.Add(rsHistory("Exported Date").Value, rsHistory("ExportPath").Value)
                        End If
                        If Not timeperiodlist.Contains(rsHistory("Exported Date").Value) Then
                            timeperiodlist.Add(rsHistory("Exported Date").Value)
                        End If
                        rsHistory.movenext()
                    End While
                End If
                CloseRecordset(rsHistory, True)
            End If
            CloseConnection(cnHistory)
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetExportedTimeperiodsUsingDictionary")
            If Not rsHistory Is Nothing Then CloseRecordset(rsHistory, True)
            If Not cnHistory Is Nothing Then CloseConnection(cnHistory)
        Finally
            If Not cnHistory Is Nothing Then
                cnHistory = Nothing
            End If
            If Not rsHistory Is Nothing Then
                rsHistory = Nothing
            End If
        End Try
        Return retVal
    End Function

    ''' <summary>
    ''' Handles the dialog's ApplyToserver event. In reference mode, only the first checked date is
    ''' applied; with nothing checked, CheckedItems(0) throws and the Catch logs it. In compared
    ''' mode, all checked dates are de-duplicated and handed over together.
    ''' </summary>
    Public Sub objtimeperiodsel_ApplyToserver() Handles objtimeperiodselection.ApplyToserver
        Try
            If (objtimeperiodselection.IsReferenceTimePeriod = True) Then
                ApplyTimePeriodAccrossDomains(objtimeperiodselection.chlTimeSelection.CheckedItems(0).ToString)
            Else
                Dim timeperiodlist As New List(Of String)
                For Each itm As String In objtimeperiodselection.chlTimeSelection.CheckedItems
                    If (Not timeperiodlist.Contains(itm)) Then
                        timeperiodlist.Add(itm)
                    End If
                Next
                ApplyTimePeriodAccrossDomainsCompared(timeperiodlist)
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "objtimeperiodselection.ApplyToserver")
        End Try
    End Sub

    ''' <summary>
    ''' Removes whatever node is selected in the reference tree, of any kind. With no selection,
    ''' SelectedNode is Nothing, and the exception is logged.
    ''' </summary>
    Private Sub Button_RemoveReferenceserver_Timeperiod_byreports_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdRemoveRefServerTimeByreports.Click
        Try
            trvRefServerTimeSelByreports.SelectedNode.Remove()
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "cmdRemoveRefServerTimeByreports.Click")
        End Try
    End Sub

    ''' <summary>
    ''' Works in two passes over the reference report roots. The first pass collects reports whose
    ''' exported dates lack itemtoapply and shows them. The second pass adds the date under every
    ''' child of the remaining reports. Example: report A has children S1 and S2, and report B has
    ''' child S3. If date D exists for "S1-A" but not for "S3-B", then B is listed as not
    ''' applicable, and D is added under S1 and S2 only.
    ''' </summary>
    Sub ApplyTimePeriodAccrossDomains(ByVal itemtoapply As String)
        Dim NotApplicableReportname As New List(Of String)
        Try
            For Each ptrdomain As TreeNode In trvRefServerTimeSelByreports.Nodes
                If (ptrdomain.Name = "Reftimeperiodreport" & ptrdomain.Text) Then
                    Dim timelist As New List(Of String)
                    Dim reportnme As String = String.Empty
                    ' Only the first child is used to build the lookup key, so one child decides
                    ' applicability for the whole report. A report root with no children makes
                    ' Nodes(0) throw, which ends the whole apply with a logged error.
                    reportnme = ptrdomain.Nodes(0).Text & "-" & ptrdomain.Text
                    timelist = GetExportedTimeperiods(reportnme)
                    If ISItemPresent_InList(itemtoapply, timelist) = False Then
                        If (Not NotApplicableReportname.Contains(ptrdomain.Text)) Then
                            NotApplicableReportname.Add(ptrdomain.Text)
                        End If
                    End If
                End If
            Next
            ' When every report has the date, the Else branch applies it to all children without
            ' filtering.
            If (NotApplicableReportname.Count > 0) Then
                DisplayNotApplicableReports(NotApplicableReportname)
                For Each ptrdomain As TreeNode In trvRefServerTimeSelByreports.Nodes
                    If ptrdomain.Name = "Reftimeperiodreport" & ptrdomain.Text Then
                        For Each PtrCompserver As TreeNode In ptrdomain.Nodes
                            ' This test depends only on the report, not on the child, so it gives
                            ' the same answer for every child of one report.
                            If (Not ISItemPresent_InList(ptrdomain.Text, NotApplicableReportname)) Then
                                AddTimePeriodtoDomain_Reference(PtrCompserver, itemtoapply)
                            End If
                        Next
                    End If
                Next
            Else
                For Each ptrdomain As TreeNode In trvRefServerTimeSelByreports.Nodes
                    If ptrdomain.Name = "Reftimeperiodreport" & ptrdomain.Text Then
                        For Each PtrCompserver As TreeNode In ptrdomain.Nodes
                            AddTimePeriodtoDomain_Reference(PtrCompserver, itemtoapply)
                        Next
                    End If
                Next
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "ApplyTimePeriodAccrossDomains")
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the compared tree from the server selection grid, and only when the grid has rows.
    ''' The combo choice decides whether each row's Compdomain or CompServer cell is used. That cell
    ''' is split into a name list, and the list is passed with the row's ReportName to the loader.
    ''' </summary>
    Public Sub LoadReportsForComparedTimePeriodSelection()
        Try

            If (dgServerSelByreports.RowCount > 0) Then
                CleanupReports_ForCompTimePeriodSelction(_validreportlist)
                If (CboRepSelByreports.SelectedItem = "Domain reports") Then
                    For Each itm As DataGridViewRow In dgServerSelByreports.Rows
                        Dim Items As New List(Of String)
                        Dim compserver As String = String.Empty
                        compserver = itm.Cells("Compdomain").Value.ToString
                        ' Example: "SrvA" CR LF "SrvB" CR LF CR LF "SrvA" yields SrvA and SrvB;
                        ' blank pieces and repeats are dropped below.
                        Dim items1 As String() = Split(compserver, vbCrLf)
                        If Not items1 Is Nothing Then
                            For Each instr As String In items1
                                If Not instr = "" Then
                                    If Not Items.Contains(instr) Then
                                        Items.Add(instr)
                                    End If
                                End If
                            Next
                        End If
                        LoadItems_ComapredServer_byreports(itm.Cells("ReportName").Value.ToString, Items)
                    Next
                    ' Selecting Nodes(0) fires AfterSelect for the first root. It throws if
                    ' loading added no roots, and that exception is then logged.
                    trvCompTimeSelection.SelectedNode = trvCompTimeSelection.Nodes(0)
                    trvCompTimeSelection.ExpandAll()
                Else
                    For Each itm As DataGridViewRow In dgServerSelByreports.Rows
                        Dim Items As New List(Of String)
                        Dim compserver As String = String.Empty
                        compserver = itm.Cells("CompServer").Value.ToString
                        Dim items1 As String() = Split(compserver, vbCrLf)
                        If Not items1 Is Nothing Then
                            For Each instr As String In items1
                                If Not instr = "" Then
                                    If Not Items.Contains(instr) Then
                                        Items.Add(instr)
                                    End If
                                End If
                            Next
                        End If
                        LoadItems_ComapredServer_byreports(itm.Cells("ReportName").Value.ToString, Items)
                    Next
                    trvCompTimeSelection.SelectedNode = trvCompTimeSelection.Nodes(0)
                    trvCompTimeSelection.ExpandAll()
                End If
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "LoadReportsForComparedTimePeriodSelection")
        End Try
    End Sub

    ''' <summary>
    ''' Sets the Add and Remove buttons from the selected node's kind. Report roots disable both,
    ''' chosen date nodes allow only Remove, and server nodes allow only Add. A node whose Name
    ''' matches none of the three prefixes leaves both buttons as they were.
    ''' </summary>
    Private Sub TreeView_ComparedTimePeriodSelection_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles trvCompTimeSelection.AfterSelect
        Try
            If e.Node.Name = "Comptimeperiodreport" & e.Node.Text Then
                cmdRemove.Enabled = False
                cmdAddComparedTimeByreports.Enabled = False
            ElseIf e.Node.Name = "CompTimePeriodSelected" & e.Node.Text Then
                cmdAddComparedTimeByreports.Enabled = False
                cmdRemove.Enabled = True
            ElseIf e.Node.Name = "Comptimeperiodserver" & e.Node.Text Then
                cmdRemove.Enabled = False
                cmdAddComparedTimeByreports.Enabled = True
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "trvCompTimeSelection.AfterSelect")
        End Try
    End Sub

    ''' <summary>
    ''' NodeMouseClick also fires when the user clicks the node that is already selected, where
    ''' AfterSelect does not, so the buttons are refreshed on every click.
    ''' </summary>
    Private Sub TreeView_ComparedTimePeriodSelection_NodeMouseClick(ByVal sender As Object, ByVal e As TreeNodeMouseClickEventArgs) Handles trvCompTimeSelection.NodeMouseClick
        Try
            ' Here chosen date nodes enable only Remove, and every other node that is not a
            ' report node enables Add and disables Remove.
            If (e.Node.Name = "Comptimeperiodreport" & e.Node.Text) Then
                cmdRemove.Enabled = False
                cmdAddComparedTimeByreports.Enabled = False
            ElseIf e.Node.Name = "CompTimePeriodSelected" & e.Node.Text Then
                cmdAddComparedTimeByreports.Enabled = False
                cmdRemove.Enabled = True
            Else
                cmdRemove.Enabled = False
                cmdAddComparedTimeByreports.Enabled = True
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "trvCompTimeSelection.NodeMouseClick")
        End Try
    End Sub

    ''' <summary>
    ''' Only "Domain reports" and "Server reports" do anything, and both branches run the same
    ''' steps. The dialog list is filled with dates for the key made from the selected node text,
    ''' "-", and its parent text. For that reason the selected node must be a child of a report
    ''' root; on a root, Parent is Nothing, and the error is logged.
    ''' </summary>
    Private Sub Button_AddComparedTimePeriodSelection_byreports_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdAddComparedTimeByreports.Click

        Try
            If (CboRepSelByreports.SelectedItem = "Domain reports") Then
                objtimeperiodselection.chlTimeSelection.Items.Clear()

                Dim timeperiodarr As List(Of String) = New List(Of String)
                timeperiodarr = GetExportedTimeperiods(trvCompTimeSelection.SelectedNode.Text & "-" & trvCompTimeSelection.SelectedNode.Parent.Text)
                For Each tperiod As String In timeperiodarr
                    objtimeperiodselection.chlTimeSelection.Items.Add(tperiod)
                Next


                objtimeperiodselection.Button_Selectall_Timeperiod.Visible = True
                objtimeperiodselection.Button_clearall_Timeperiod.Visible = True
                ' This flag sends objtimeperiodsel_ApplyToserver down the compared path, which
                ' applies all checked dates instead of only the first.
                objtimeperiodselection.IsReferenceTimePeriod = False

                objtimeperiodselection.Text = trvCompTimeSelection.SelectedNode.Parent.Text
                objtimeperiodselection.ToolStripLabel1.Text = "Select time periods for" & Space(1) & trvCompTimeSelection.SelectedNode.Text
                ' ShowDialog blocks until the dialog closes, so DialogResult and the checked items
                ' are read only after the user has finished.
                objtimeperiodselection.ShowDialog()
                If (objtimeperiodselection.DialogResult = Windows.Forms.DialogResult.OK) Then
                    Dim importantitms As New List(Of String)
                    For Each itm As String In objtimeperiodselection.chlTimeSelection.CheckedItems
                        If (Not importantitms.Contains(itm)) Then
                            importantitms.Add(itm)
                        End If
                    Next
                    AddTimePeriodtoDomainCompared(trvCompTimeSelection.SelectedNode, importantitms)
                End If
            ElseIf (CboRepSelByreports.SelectedItem = "Server reports") Then
                objtimeperiodselection.chlTimeSelection.Items.Clear()

                Dim timeperiodarr As List(Of String) = New List(Of String)
                timeperiodarr = GetExportedTimeperiods(trvCompTimeSelection.SelectedNode.Text & "-" & trvCompTimeSelection.SelectedNode.Parent.Text)
                For Each tperiod As String In timeperiodarr
                    objtimeperiodselection.chlTimeSelection.Items.Add(tperiod)
                Next


                objtimeperiodselection.Button_Selectall_Timeperiod.Visible = True
                objtimeperiodselection.Button_clearall_Timeperiod.Visible = True
                objtimeperiodselection.IsReferenceTimePeriod = False

                objtimeperiodselection.Text = trvCompTimeSelection.SelectedNode.Parent.Text
                objtimeperiodselection.ToolStripLabel1.Text = "Select time periods for" & Space(1) & trvCompTimeSelection.SelectedNode.Text
                objtimeperiodselection.ShowDialog()
                If (objtimeperiodselection.DialogResult = Windows.Forms.DialogResult.OK) Then
                    Dim importantitms As New List(Of String)
                    For Each itm As String In objtimeperiodselection.chlTimeSelection.CheckedItems
                        If (Not importantitms.Contains(itm)) Then
                            importantitms.Add(itm)
                        End If
                    Next
                    AddTimePeriodtoDomainCompared(trvCompTimeSelection.SelectedNode, importantitms)
                End If
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "cmdAddComparedTimeByreports.Click")
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only if, at the point the scan stops, the last child examined had date nodes.
    ''' The first child with no dates sets False and ends the scan. Example: with S1 holding [D1]
    ''' and S2 holding none, the result is True after S1, then False at S2, and the scan exits. A
    ''' tree with no children under any report keeps the initial False.
    ''' </summary>
    Function IsTimeSelectedForAllReference() As Boolean
        Dim retval As Boolean = False
        Try
            For Each ptrdomain As TreeNode In trvRefServerTimeSelByreports.Nodes
                If ptrdomain.Name = "Reftimeperiodreport" & ptrdomain.Text Then
                    ' The lookup by key returns the first root with that Name, which is ptrdomain
                    ' itself when report names are unique.
                    For Each PtrCompserver As TreeNode In trvRefServerTimeSelByreports.Nodes("Reftimeperiodreport" & ptrdomain.Text).Nodes
                        If PtrCompserver.Nodes.Count > 0 Then
                            retval = True
                        Else
                            retval = False
                            ' Exit Try leaves both loops and skips the Catch, so execution reaches
                            ' Return with False.
                            Exit Try
                        End If
                    Next
                End If
            Next
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "IsTimeSelectedForAllReference")
        End Try
        Return retval
    End Function

    ''' <summary>
    ''' Applies the same rule and the same early exit as IsTimeSelectedForAllReference, but to the
    ''' compared tree's roots and children.
    ''' </summary>
    Function IsTimeSelectedForAllCompared() As Boolean
        Dim retval As Boolean = False
        Try
            For Each ptrdomain As TreeNode In trvCompTimeSelection.Nodes
                If ptrdomain.Name = "Comptimeperiodreport" & ptrdomain.Text Then
                    For Each PtrCompserver As TreeNode In trvCompTimeSelection.Nodes("Comptimeperiodreport" & ptrdomain.Text).Nodes
                        If PtrCompserver.Nodes.Count > 0 Then
                            retval = True
                        Else
                            retval = False
                            Exit Try
                        End If
                    Next
                End If
            Next
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "IsTimeSelectedForAllCompared")
        End Try
        Return retval
    End Function

    ''' <summary>
    ''' The tree handlers enable this button only while a chosen date node is selected, so a click
    ''' normally removes that single date.
    ''' </summary>
    Private Sub Button_Remove_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdRemove.Click
        trvCompTimeSelection.SelectedNode.Remove()
    End Sub
End Class
