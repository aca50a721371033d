' Lets the user tick which shared folders some folder options should be applied to, working on the
' two list views held in gSharedFolderInfo. Set gSharedFolderInfo before the form is shown,
' because the first activation reads it without checking it for Nothing. On that first activation,
' every folder from the source list is copied into lvwFolders, and the folders already in the
' apply-to list are ticked. OK rebuilds the apply-to list from the ticked rows. Cancel closes
' without changing it.
Option Strict Off
Option Explicit On
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Friend Class frmApplyFolderOptions
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Holds the caller's source and apply-to list views. The form reads the first and rewrites the
    ''' second.
    ''' </summary>
    Public gSharedFolderInfo As SharedFolderInfo
    ''' <summary>
    ''' Activated fires every time the form regains focus. This flag makes the lists load only once,
    ''' so the user's ticks are not reset when they switch back to the form.
    ''' </summary>
    Dim blnFormActivated As Boolean
	'********************************************************************************
	'Procedure	: cmdCancel_Click
	'
	'Purpose	: When the 'Cancel' button is clicked, exit without writing
	'             any changes
	'********************************************************************************
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		Me.Close()
	End Sub
    '********************************************************************************
    'Procedure  : cmdClearAll_Click
    '
    'Purpose    : Deselect all folders in the list view
    '********************************************************************************
    Private Sub cmdClearAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClearAll.Click
        ModifyListItemCheckState(Me.lvwFolders, False)
    End Sub
	'*****************************************************************************************
	'Procedure	: cmdOK_Click
	'
	'Purpose	: Saves all modifications (if any) and exits
	'*****************************************************************************************
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        'check at least one Folder is selected
        If Not IsAnySharedFolderSelectedInListview(Me.lvwFolders) Then
            MsgBox("Select at least one folder.", MsgBoxStyle.Exclamation, "SELLETO")
            Exit Sub
        End If

        ' Runs only after the check above has found at least one ticked folder, so the apply-to
        ' list is never left empty by OK.
        LoadListViewWithSelectedFoldersForApplyingFolderOptions(Me.gSharedFolderInfo.ApplyToSharedFoldersListview)
        Me.Close()

    End Sub
    '********************************************************************************
    'Procedure  : cmdSelectAll_Click
    '
    'Purpose    : Selects all folders in the Folder listview
    '********************************************************************************
    Private Sub cmdSelectAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSelectAll.Click
        ModifyListItemCheckState(Me.lvwFolders, True)
    End Sub
    '********************************************************************************
    'Procedure  : frmApplyFolderOptions_Activated
    '
    'Purpose    : Activate the form and load all Folders into the listview
    '********************************************************************************
  Private Sub frmApplyFolderOptions_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
    ' Later activations return here, which keeps any ticks the user has changed since the form
    ' opened.
    If blnFormActivated = True Then
      Exit Sub
    End If

    blnFormActivated = True
    ' The source list must be loaded first. The next call ticks rows by looking them up by key in
    ' lvwFolders, so those rows must already exist.
    LoadAllFoldersToListview(gSharedFolderInfo.SourceSharedFoldersListview)
    LoadSelectedFoldersToApplyToListView(gSharedFolderInfo.ApplyToSharedFoldersListview)
  End Sub
    '********************************************************************************
    'Procedure  : frmApplyFolderOptions_Load - Form Load
    '
    'Purpose    : Initializes the form listviews
    '********************************************************************************
  Private Sub frmApplyFolderOptions_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
    InitializeFolderListView(Me.lvwFolders)
    ' Resets the flag on each load, so a fresh showing of the form fills its lists again.
    blnFormActivated = False
  End Sub
  Private Sub InitializeFolderListView(ByRef objFolderListView As System.Windows.Forms.ListView)


    With objFolderListView
      .LabelEdit = False
      .FullRowSelect = True
      .CheckBoxes = True
      .HideSelection = False
      .View = System.Windows.Forms.View.Details
      .Items.Clear()
      .Columns.Clear()
      .Columns.Add("Folder Path")
      ' Sizes the single column to 90 percent of the control width by going through twips and back
      ' to pixels. For example, a list 400 pixels wide gets a column of about 360 pixels.
      .Columns.Item(0).Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(objFolderListView.Width) * 0.9)

    End With

  End Sub

    '********************************************************************************
    'Procedure  : LoadAllFoldersToListview
    '
    'Purpose    : Load all Folders into the listview
    '********************************************************************************
    Private Sub LoadAllFoldersToListview(ByRef objSrcFoldersListView As System.Windows.Forms.ListView)

        Dim strFolderName As String
        Dim i As Short
        If objSrcFoldersListView Is Nothing Then Exit Sub
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        With lvwFolders
            .Items.Clear()
            For i = 0 To objSrcFoldersListView.Items.Count - 1
                strFolderName = objSrcFoldersListView.Items.Item(i).Text
                ' Each row's key is the lower-cased folder text and its display text keeps the
                ' original case. This key is what LoadSelectedFoldersToApplyToListView later
                ' matches on, so matching ignores case.
                .Items.Add(LCase(strFolderName), strFolderName, "")
            Next
        End With
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub


    '********************************************************************************
    'Procedure  : LoadListViewWithSelectedFoldersForApplyingFolderOptions
    '
    'Purpose    : Load the checked folders into the given listview
    '********************************************************************************
    Private Sub LoadListViewWithSelectedFoldersForApplyingFolderOptions(ByRef ApplyToFoldersListView As System.Windows.Forms.ListView)
        Dim i As Short
        Dim strSFName As String
        If ApplyToFoldersListView Is Nothing Then Exit Sub
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        ' Clearing first means the target list ends up holding exactly the ticked rows, with no
        ' leftovers from an earlier pass.
        ApplyToFoldersListView.Items.Clear()
        With lvwFolders

            For i = 0 To .Items.Count - 1

                If .Items.Item(i).Checked = True Then
                    strSFName = .Items.Item(i).Text
                    ' Uses the same lower-cased key form as the source rows, so the next time the
                    ' form opens, these items can be found and ticked again in lvwFolders.
                    ApplyToFoldersListView.Items.Add(LCase(strSFName), strSFName, "")
                End If
            Next

        End With
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
    '********************************************************************************
    'Procedure  : LoadSelectedFoldersToApplyToListView
    '
    'Purpose    : Check the folders already chosen to process
    '********************************************************************************
    Private Sub LoadSelectedFoldersToApplyToListView(ByRef ApplyToFoldersListView As System.Windows.Forms.ListView)
        ' If an apply-to key has no matching row in lvwFolders, the lookup below gives Nothing and
        ' setting Checked raises an error. That error is skipped, so that folder simply stays
        ' unticked.
        On Error Resume Next
        Dim intIndex As Short
        Dim strItemText As String
        If ApplyToFoldersListView Is Nothing Then Exit Sub
        For intIndex = 0 To ApplyToFoldersListView.Items.Count - 1
            ' Reads Name, the item key, rather than the display text. This relies on the keys
            ' having been stored in lower case.
            strItemText = ApplyToFoldersListView.Items.Item(intIndex).Name
            lvwFolders.Items(strItemText).Checked = True
        Next
    End Sub

End Class
