' Runs the archive-selection pages of the comparison wizard form. It checks that the chosen
' archive folders exist, reads report names from the reference archive folder and stops the
' reference archive from also being picked for comparison. It also moves the wizard back one step
' and fills tree views from lists, one of which comes from an ADODB query. List view items carry
' their archive folder path in ImageKey, and the methods share the form-level Currentstep,
' SelectedCategory, TempReferenceArchive and _tempreferencearchive_byreports. Errors are written
' to the log instead of being raised, so a Boolean function that hits an exception returns False.
Imports System.IO


Partial Public Class frmArchiveComparisonwizard
    Inherits System.Windows.Forms.Form

    ' define a variable which will contain the count of step of current wizard

#Region "Varibles for archives selection by reports"

#End Region


    ''' <summary>
    ''' Sorts the selected paths into folders that exist (PureArchiveList) and paths that do not
    ''' (ImpureArchiveList), with no duplicates in either list, and returns True only when nothing
    ''' is missing. Example: {"C:\A", "C:\B", "C:\A"} with only C:\A on disk gives Pure = {C:\A},
    ''' Impure = {C:\B} and returns False. An empty selection returns True.
    ''' </summary>
    Public Function IsAllArchivesAreValid(ByVal Selectedlist As List(Of String), ByRef PureArchiveList As List(Of String), ByRef ImpureArchiveList As List(Of String)) As Boolean
        Dim ChkFolder As Boolean = False
        Try
            ' Both ByRef lists are emptied first so they hold only this call's results; if
            ' Selectedlist is Nothing, the loop throws, the error is logged and False is returned
            ' with both lists empty.
            PureArchiveList.Clear()
            ImpureArchiveList.Clear()
            For Each _path As String In Selectedlist
                ' Directory.Exists also returns False for files, empty strings and folders the
                ' process cannot access, so those paths land in the impure list.
                If Directory.Exists(_path) Then
                    If Not PureArchiveList.Contains(_path) Then
                        PureArchiveList.Add(_path)
                    End If
                Else
                    If Not ImpureArchiveList.Contains(_path) Then
                        ImpureArchiveList.Add(_path)
                    End If
                End If
            Next
            ' The result depends only on whether any path failed, not on how many passed.
            If ImpureArchiveList.Count = 0 Then
                ChkFolder = True
            Else
                ChkFolder = False
            End If

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "IsAllArchivesAreValid")
        End Try
        Return (ChkFolder)
    End Function

    ' defines a function to toggle between panel for previous step of action steps.
    Private Sub TogglePanelForStepsBackWard(ByVal Selectedoption As String)
        Try

            If Selectedoption = "By Date" Then
                If Currentstep = 1 Then
                    pnlCategorySelection.BringToFront()
                    cmdBack.Enabled = False
                    cmdNext.Enabled = True
                    cmdFinish.Enabled = False
                    Currentstep = Currentstep + 1
                    SetStepDetails(Currentstep, False)

                ElseIf Currentstep = 2 Then

                    pnlCategorySelection.BringToFront()
                    cmdBack.Enabled = False
                    cmdNext.Enabled = True
                    cmdFinish.Enabled = False
                    Currentstep = Currentstep - 1
                    SetStepDetails(Currentstep, False)

                ElseIf Currentstep = 3 Then
                    pnlRefSelByArchives.BringToFront()
                    cmdBack.Enabled = True
                    cmdNext.Enabled = True
                    cmdFinish.Enabled = False
                    Currentstep = Currentstep - 1
                    SetStepDetails(Currentstep, False)

                ElseIf Currentstep = 4 Then
                    ' Here the counter is updated and SetStepDetails called before the buttons are
                    ' set, which gives the same final state as the other order.
                    pnlCompSelByArchives.BringToFront()
                    Currentstep = Currentstep - 1
                    SetStepDetails(Currentstep, False)
                    cmdBack.Enabled = True
                    cmdNext.Enabled = True
                    cmdFinish.Enabled = False

                ElseIf Currentstep = 5 Then
                    pnlExportSettings.BringToFront()
                    Currentstep = Currentstep - 1
                    SetStepDetails(Currentstep, False)
                    cmdBack.Enabled = True
                    cmdNext.Enabled = True
                    cmdFinish.Enabled = False
                End If
            ElseIf Selectedoption = "By reports" Then


                If Currentstep = 1 Then
                    pnlCategorySelection.BringToFront()
                    cmdBack.Enabled = False
                    cmdNext.Enabled = True
                    cmdFinish.Enabled = False
                    Currentstep = Currentstep + 1
                    SetStepDetails(Currentstep, False)

                ElseIf Currentstep = 2 Then

                    pnlCategorySelection.BringToFront()
                    cmdBack.Enabled = False
                    cmdNext.Enabled = True
                    cmdFinish.Enabled = False
                    Currentstep = Currentstep - 1
                    SetStepDetails(Currentstep, False)

                ElseIf Currentstep = 3 Then
                    PnlRepSelByReports.BringToFront()
                    cmdBack.Enabled = True
                    cmdNext.Enabled = True
                    cmdFinish.Enabled = False
                    Currentstep = Currentstep - 1
                    SetStepDetails(Currentstep, False)

                ElseIf Currentstep = 4 Then

                    PnlServerSelByreports.BringToFront()
                    Currentstep = Currentstep - 1
                    SetStepDetails(Currentstep, False)
                    cmdBack.Enabled = True
                    cmdNext.Enabled = True
                    cmdFinish.Enabled = False

                ElseIf Currentstep = 5 Then
                    pnlRefServerTimeSelByreports.BringToFront()
                    Currentstep = Currentstep - 1
                    SetStepDetails(Currentstep, False)
                    cmdBack.Enabled = True
                    cmdNext.Enabled = True
                    cmdFinish.Enabled = False

                ElseIf Currentstep = 6 Then
                    Currentstep = Currentstep - 1
                    SetStepDetails(Currentstep, False)
                    pnlCompTimeSelection.BringToFront()
                    SummaryPanel.SendToBack()
                    cmdBack.Enabled = True
                    cmdNext.Enabled = True
                    cmdFinish.Enabled = False

                ElseIf Currentstep = 7 Then

                    Currentstep = Currentstep - 1
                    SetStepDetails(Currentstep, False)
                    pnlExportSettings.BringToFront()
                    SummaryPanel.SendToBack()
                    cmdBack.Enabled = True
                    cmdNext.Enabled = True
                    cmdFinish.Enabled = False


                End If

            End If

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "TogglePanelForStepsBackWard")
        End Try

    End Sub

    ''' <summary>
    ''' Lists the distinct .csv file names, without extension, found in the folder of the first
    ''' checked reference archive, and returns True if at least one was found. Example: a folder
    ''' holding Sales.csv and Stock.csv gives {"Sales", "Stock"}. If nothing is checked,
    ''' CheckedItems(0) throws, so ValidateReferenceStepForArchives is meant to run first.
    ''' </summary>
    Private Function GetReferenceArchiveReports(ByRef reportlist As List(Of String)) As Boolean
        Dim blnFlag As Boolean = False
        Dim imgkey As String = String.Empty
        Dim ReportName As String
        Dim ReportPathName As String
        Try
            reportlist.Clear()
            imgkey = lstRefArchiveNameSelectionByArchives.CheckedItems(0).ImageKey
            ' Stored before the folder check, so even a missing folder becomes the value
            ' IsReferenceSelected compares against.
            TempReferenceArchive = lstRefArchiveNameSelectionByArchives.CheckedItems(0).ImageKey

            If Directory.Exists(imgkey) Then
                ' A search pattern with a three-letter extension also matches longer extensions
                ' that start with it, such as .csvx, in Directory.GetFiles.
                For Each ReportPathName In Directory.GetFiles(imgkey, "*.csv")
                    ReportName = String.Empty
                    ReportName = System.IO.Path.GetFileNameWithoutExtension(ReportPathName)
                    If Not reportlist.Contains(ReportName) Then
                        reportlist.Add(ReportName)
                    End If
                Next
            End If

            If reportlist.Count > 0 Then
                blnFlag = True
            Else
                blnFlag = False
            End If

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetReferencearchivereports")
        End Try
        Return (blnFlag)
    End Function

    ''' <summary>
    ''' Highlights in yellow each checked item whose ImageKey matches a path in lstitem, typically
    ''' the impure list from IsAllArchivesAreValid. Unchecked items are never touched, and earlier
    ''' colours are not reset here.
    ''' </summary>
    Public Function MarkInvalidPath(ByVal lstitem As List(Of String), ByVal Displayedarea As ListView) As Boolean
        Try
            ' mark the checked items whose path is invalid in yellow
            Dim itemcol As ListView.CheckedListViewItemCollection = Displayedarea.CheckedItems
            For Each strinst As String In lstitem
                For Each item As ListViewItem In itemcol
                    If item.ImageKey = strinst Then
                        item.BackColor = Color.Yellow
                    End If
                Next
            Next
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "MarkInvalidPath")
        End Try
    End Function

    ''' <summary>
    ''' Clears all highlighting to white, then marks in red the first checked item whose path equals
    ''' TempReferenceArchive, shows a message and returns True. It depends on
    ''' GetReferenceArchiveReports having already set TempReferenceArchive.
    ''' </summary>
    Private Function IsReferenceSelected(ByVal displayarea As ListView) As Boolean
        Dim ischecked As Boolean = False
        Try
            Dim itmCollection As ListView.CheckedListViewItemCollection = displayarea.CheckedItems
            Dim itemCol As ListView.ListViewItemCollection = displayarea.Items
            For Each lstitem As ListViewItem In itemCol
                lstitem.BackColor = Color.White
            Next
            For Each lstitem As ListViewItem In itmCollection
                If lstitem.ImageKey = TempReferenceArchive Then
                    lstitem.BackColor = Color.Red
                    MessageBox.Show("Please select archive(s) other than reference archive for comparison", "Archive comparison", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ischecked = True
                    ' Stops at the first match so the message appears only once.
                    Exit For
                End If
            Next
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "IsReferenceSelected")
        End Try
        Return (ischecked)
    End Function

    ''' <summary>
    ''' Fills pathlist with the distinct ImageKey paths of the checked compared archives, in the
    ''' order of the checked collection.
    ''' </summary>
    Private Function GetComparedArchives(ByRef pathlist As List(Of String)) As Boolean
        Dim blnFlag As Boolean = False
        Try
            pathlist.Clear()
            Dim displayarea As ListView.CheckedListViewItemCollection = lstvArchiveNameCompSelByArchives.CheckedItems
            For Each item As ListViewItem In displayarea
                If Not pathlist.Contains(item.ImageKey) Then
                    pathlist.Add(item.ImageKey)
                End If
            Next

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetComparedArchives")
        End Try
        Return blnFlag
    End Function

    ''' <summary>
    ''' Allows the reference step to pass only when at least one reference archive is checked, which
    ''' guarantees the CheckedItems(0) access in GetReferenceArchiveReports.
    ''' </summary>
    Private Function ValidateReferenceStepForArchives() As Boolean
        Dim blnflag As Boolean = False
        Try
            If lstRefArchiveNameSelectionByArchives.CheckedItems.Count <= 0 Then
                blnflag = False
                MessageBox.Show("Please select a reference archive for comparison", "Archive Comparison", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                blnflag = True
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "ValidateReferenceStep_Forarchives")

        End Try

        Return (blnflag)
    End Function

    ''' <summary>
    ''' Same check as IsReferenceSelected, but it compares against _tempreferencearchive_byreports
    ''' for the reports flow.
    ''' </summary>
    Private Function IsReferenceSelectedByreports(ByVal displayarea As ListView) As Boolean
        Dim ischecked As Boolean = False
        Try
            Dim itmCollection As ListView.CheckedListViewItemCollection = displayarea.CheckedItems
            Dim itemCol As ListView.ListViewItemCollection = displayarea.Items
            For Each lstitem As ListViewItem In itemCol
                lstitem.BackColor = Color.White
            Next
            For Each lstitem As ListViewItem In itmCollection
                If lstitem.ImageKey = _tempreferencearchive_byreports Then
                    lstitem.BackColor = Color.Red
                    MessageBox.Show("Please select archive(s) other than reference archive for comparison", "Archive comparison", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ischecked = True
                    Exit For
                End If
            Next
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "IsReferenceSelected_byreports")
        End Try
        Return (ischecked)
    End Function
    ''' <summary>
    ''' Allows the compared-archive step to pass only when at least one archive is checked.
    ''' </summary>
    Private Function ValidateComparedStepForArchives() As Boolean
        Dim blnFlag As Boolean = False
        Try
            If lstvArchiveNameCompSelByArchives.CheckedItems.Count <= 0 Then
                blnFlag = False
                MessageBox.Show("Please select atleast one compared archive for comparison", "Archive Comparison", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                blnFlag = True
            End If

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "ValidateComparedStepForArchives")

        End Try
        Return blnFlag
    End Function


    ' on click of nextbutton evaluates the which category was selected and function corresponding to the selection is executed

    Private Sub Nextbutton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNext.Click
        ' Forward navigation is delegated entirely, keyed on the category chosen on the first
        ' page.
        TogglePanelForSteps(SelectedCategory)
    End Sub

    ' on click of back button in wizard . move back to one step above the current step
    Private Sub cmdBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBack.Click
        TogglePanelForStepsBackWard(SelectedCategory)
    End Sub

    Private Sub ArchiveComparisonwizard_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Shows the starting status as soon as the form loads.
        ShowStatus("Start")
    End Sub

    Private Sub Closebutton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        GetCloseConfirmation()
    End Sub

    ''' <summary>
    ''' Asks for confirmation and, only on Yes, cleans up the settings file before closing, so the
    ''' cleanup runs while the form is still open; No leaves the wizard as it was.
    ''' </summary>
    Public Sub GetCloseConfirmation()
        Dim dlResult As DialogResult = Nothing
        Try

            dlResult = MessageBox.Show("Do you want to cancel the Comparison Process", "Archive comparison", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
            If dlResult = Windows.Forms.DialogResult.Yes Then
                CleanupSettingsFile()
                Me.Close()
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetCloseConfirmation")
        End Try
    End Sub

    ' populates the treeview control with items from the list
    Private Sub LoadTreeviewItems(ByVal Itemstoload As List(Of String), ByVal displaytext As String, ByVal trvview As TreeView)
        Dim itm As String
        Try
            trvview.Nodes.Clear()
            ' A Nothing list leaves the tree empty instead of showing a root with no children.
            If Not Itemstoload Is Nothing Then
                trvview.Nodes.Add("ArchiveNamesRootNode", displaytext)
                trvview.Nodes("ArchiveNamesRootNode").ImageKey = "root"
                trvview.Nodes("ArchiveNamesRootNode").SelectedImageKey = "root"
                For Each itm In Itemstoload
                    trvview.Nodes("ArchiveNamesRootNode").Nodes.Add("ArchiveNamesSubNodes" & itm, itm)
                    trvview.Nodes("ArchiveNamesRootNode").Nodes("ArchiveNamesSubNodes" & itm).ImageKey = "subnode"
                    trvview.Nodes("ArchiveNamesRootNode").Nodes("ArchiveNamesSubNodes" & itm).SelectedImageKey = "subnode"
                Next
            End If
            trvview.ExpandAll()

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "LoadTreeviewItems")
        End Try
    End Sub




    ''' <summary>
    ''' Builds a root node, one child for each non-empty entry in RootItems and, under each of
    ''' these, the same set of non-empty entries from Itemstoload. An empty Itemstoload shows a
    ''' placeholder message instead; a Nothing list throws and is logged.
    ''' </summary>
    Private Sub LoadTreeviewItemsbyCategory(ByVal RootItems As List(Of String), ByVal Itemstoload As List(Of String), ByVal displaytext As String, ByVal trvview As TreeView)
        Try
            trvview.Nodes.Clear()
            If Not Itemstoload.Count = 0 Then
                trvview.Nodes.Add("ArchiveNamesRootNode", displaytext)

                For Each rootitem As String In RootItems
                    If rootitem <> "" Then
                        trvview.Nodes("ArchiveNamesRootNode").Nodes.Add("ArchiveNamesSubNodes" & rootitem, rootitem)
                        For Each childnodename As String In Itemstoload
                            If Not String.IsNullOrEmpty(childnodename) Then
                                ' The ContainsKey check keeps a child name from appearing twice
                                ' under the same parent when Itemstoload has repeats.
                                If Not trvview.Nodes("ArchiveNamesRootNode").Nodes("ArchiveNamesSubNodes" & rootitem).Nodes.ContainsKey("ArchiveNamesSubNodes1" & childnodename) Then
                                    trvview.Nodes("ArchiveNamesRootNode").Nodes("ArchiveNamesSubNodes" & rootitem).Nodes.Add("ArchiveNamesSubNodes1" & childnodename, childnodename)
                                End If
                            End If
                        Next
                    End If

                Next

            Else
                trvview.Nodes.Add("ArchiveNamesRootNode", "There are no reports available for the selected item")
            End If

            trvview.ExpandAll()

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "LoadTreeviewItemsbyCategory")
        End Try
    End Sub

    ''' <summary>
    ''' Like LoadTreeviewItemsbyCategory but with no common root: each root item is a top-level
    ''' node, children are not deduplicated and the first top-level node is selected afterwards.
    ''' </summary>
    Private Sub LoadTreeviewItemsbyCategoryForReports(ByVal RootItems As List(Of String), ByVal Itemstoload As List(Of String), ByVal trvview As TreeView)
        Try
            trvview.Nodes.Clear()
            If Not Itemstoload.Count = 0 Then
                For Each rootitem As String In RootItems
                    If Not String.IsNullOrEmpty(rootitem) Then
                        trvview.Nodes.Add("ArchiveNamesSubNodes" & rootitem, rootitem)
                        For Each childnodename As String In Itemstoload
                            If Not String.IsNullOrEmpty(childnodename) Then
                                trvview.Nodes("ArchiveNamesSubNodes" & rootitem).Nodes.Add("ArchiveNamesSubNodes1" & childnodename, childnodename)
                            End If
                        Next
                    End If

                Next

            Else
                ' The placeholder node is added without a key, so later key lookups do not find
                ' it.
                trvview.Nodes.Add("There are no reports available for the selected item")
            End If

            trvview.ExpandAll()
            If trvview.Nodes.Count > 0 Then
                trvview.SelectedNode = trvview.Nodes.Item(0)
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "LoadTreeviewItemsbyCategory_ForReports")

        End Try
    End Sub

    Private Sub InitializeForReports(ByVal trvReportNames As TreeView)
        Dim _structReports As New List(Of String)
        Dim RootItems As New List(Of String)
        Try
            ' The first list filled by GetArchiveReports becomes the top-level nodes and the
            ' second becomes the children repeated under each of them.
            GetArchiveReports(_structReports, RootItems)
            LoadTreeviewItemsbyCategoryForReports(_structReports, RootItems, trvReportNames)

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "InitializeForReports")

        End Try
    End Sub
    ''' <summary>
    ''' Loads the distinct archive names and shows them under an "Archive names" root; unlike the
    ''' other methods, errors are shown in a message box rather than logged.
    ''' </summary>
    Private Sub IntializeFunctions(ByVal trd As TreeView)
        Try
            Dim Archivenames As New List(Of String)

            GetUniqueArchiveNames(Archivenames)
            LoadTreeviewItems(Archivenames, "Archive names", trd)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "IntialIzeFunctions")
        End Try
    End Sub

    ''' <summary>
    ''' Replaces grp with the distinct archive names in tblArchiveHistory. It opens a late-bound
    ''' ADODB connection to the path CurrentPath returns for "Archive.src" and reads the rows with a
    ''' forward-only, read-only recordset. Late-bound member calls such as rs.eof need Option Strict
    ''' Off.
    ''' </summary>
    Public Sub GetUniqueArchiveNames(ByRef grp As List(Of String))
        Dim cn As Object = Nothing
        Dim rs As Object = Nothing
        Dim strSQL As String = String.Empty

        Dim blnret As Boolean
        Dim cnOpened As Boolean = False

        Dim keywords As String
        Try
            cn = CreateObject("ADODB.Connection")
            rs = CreateObject("ADODB.RecordSet")

            ' This runs after the COM objects are created, so if CreateObject fails, grp keeps
            ' whatever it held before.
            grp.Clear()
            keywords = "Archive.src"
            blnret = OpenConnection(cn, CurrentPath(keywords, True))
            cnOpened = blnret
            If blnret = True Then
                strSQL = "Select distinct [Archive Name] from [tblArchiveHistory]"

                blnret = OpenRecordSet(rs, strSQL, cn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
                If blnret = True Then
                    Do While Not rs.eof

                        ' DISTINCT in the query already removes repeats; the Contains check guards
                        ' grp against repeats that differ only in ways the database treats as
                        ' equal.
                        If Not grp.Contains(rs("Archive Name").Value) Then
                            grp.Add(rs("Archive Name").Value)
                        End If
                        rs.MoveNext()
                    Loop
                End If
            End If

        Catch e As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetUniqueArchiveNames")
        Finally
            ' The recordset is closed only when the connection opened, because no recordset can be
            ' open otherwise; the connection is closed whenever it was created.
            If cnOpened AndAlso rs IsNot Nothing Then CloseRecordset(rs, True)
            If cn IsNot Nothing Then CloseConnection(cn)
            If cn IsNot Nothing Then cn = Nothing
            If rs IsNot Nothing Then rs = Nothing
        End Try
    End Sub

    Private Sub Treeview_ArchiveNames_ReferenceSelection_ByArchives_NodeMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles trvRefNameSelByArchives.NodeMouseClick
        Try

            ' Clicks on the root node are ignored; a child node's text is passed as the group
            ' whose archive time details fill the reference archive list.
            If Not e.Node.Name = "ArchiveNamesRootNode" Then

                LoadArchiveTimeDetailsByGroup(lstRefArchiveNameSelectionByArchives, e.Node.Text)

            End If

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "trvRefNameSelByArchives.NodeMouseClick")
        End Try
    End Sub

End Class
