''' <summary>
''' Edits the subfolder options of one shared folder and copies them to a chosen set of folders. On
''' load, the SharedFolderInfo held in gSharedFolderInfo fills the controls, and the two check-box
''' handlers keep the level box enabled only when both boxes are checked. OK validates the level and
''' writes the controls back into gSharedFolderInfo. It then pushes the include flag and level to
''' each target folder's row in the source list view and to its entry in the shared collection. If
''' no targets were chosen, the target is the folder itself. Apply To lets another form fill the
''' target list first.
''' </summary>
Friend Class frmFolderOptions
    Inherits System.Windows.Forms.Form

    Public gSharedFolderInfo As SharedFolderInfo
    ''' <summary>
    ''' True only while LoadSharedFolderInfo sets the traverse box itself, so the resulting
    ''' CheckStateChanged does not move focus to the level box.
    ''' </summary>
    Dim blnAutomatic As Boolean
    Private Sub chkinclude_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkinclude.CheckStateChanged
        Dim bChecked As Boolean

        ' The CheckState converts to Boolean, so Checked and Indeterminate both count as True and
        ' only Unchecked gives False.
        bChecked = chkinclude.CheckState

        chkTraverse.Enabled = bChecked
        lblLevel.Enabled = bChecked
        ' The level box needs both boxes checked, so unchecking include disables it even when
        ' traverse stays checked.
        UDLevel.Enabled = bChecked And (chkTraverse.CheckState = System.Windows.Forms.CheckState.Checked)
        ' A disabled level box gets the Control background and an enabled one gets the Window
        ' background, so its state is visible.
        UDLevel.BackColor = System.Drawing.ColorTranslator.FromOle(IIf(UDLevel.Enabled = True, System.Drawing.ColorTranslator.ToOle(System.Drawing.SystemColors.Window), System.Drawing.ColorTranslator.ToOle(System.Drawing.SystemColors.Control)))

    End Sub
    Private Sub chkTraverse_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkTraverse.CheckStateChanged
        Dim bChecked As Boolean

        bChecked = chkTraverse.CheckState

        UDLevel.Enabled = bChecked
        UDLevel.BackColor = System.Drawing.ColorTranslator.FromOle(IIf(UDLevel.Enabled = True, System.Drawing.ColorTranslator.ToOle(System.Drawing.SystemColors.Window), System.Drawing.ColorTranslator.ToOle(System.Drawing.SystemColors.Control)))

        ' Focus moves to the level box only when the user changed the check box, not when loading
        ' sets it.
        If blnAutomatic = False Then
            If UDLevel.Enabled Then UDLevel.Focus()
        End If

    End Sub
    Private Sub LoadSharedFolderInfo(ByRef objInfo As SharedFolderInfo)
        txtFolderPath.Text = objInfo.SharedFolderName

        If objInfo.IncludeSubFolders Then
            chkinclude.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkinclude.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        If objInfo.TraverseFolders Then
            chkTraverse.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkTraverse.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If


        ' This runs after the TraverseFolders block, so the final traverse state comes from
        ' SubFolderLevel: 3 checks the box and shows 3, while 0 unchecks it and resets the box to
        ' 1.
        If objInfo.SubFolderLevel > 0 Then
            blnAutomatic = True
            chkTraverse.CheckState = System.Windows.Forms.CheckState.Checked
            UDLevel.Value = objInfo.SubFolderLevel
            blnAutomatic = False
        Else
            chkTraverse.CheckState = System.Windows.Forms.CheckState.Unchecked
            UDLevel.Value = 1
        End If

    End Sub

    ''' <summary>
    ''' When traverse is checked but the level is 0 or less, SubFolderLevel keeps its earlier value;
    ''' cmdOK_Click rejects that case before calling here.
    ''' </summary>
    Private Sub SaveFolderOptions(ByRef objInfo As SharedFolderInfo)
        If chkinclude.CheckState = System.Windows.Forms.CheckState.Checked Then
            objInfo.IncludeSubFolders = True
        Else
            objInfo.IncludeSubFolders = False
        End If

        If chkTraverse.CheckState = System.Windows.Forms.CheckState.Checked Then
            objInfo.TraverseFolders = True
            If UDLevel.Value > 0 Then
                objInfo.SubFolderLevel = UDLevel.Value
            End If
        Else
            objInfo.TraverseFolders = False
            objInfo.SubFolderLevel = 0
        End If

        ' Set on every save, even when no value changed.
        objInfo.IsDirty = True
    End Sub


    Private Sub cmdApplyTo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdApplyTo.Click

        ' The target list view is passed through gSharedFolderInfo, so folders picked on the other
        ' form land in lvwApplyToFolders and are used by OK.
        gSharedFolderInfo.ApplyToSharedFoldersListview = lvwApplyToFolders
        frmApplyFolderOptions.gSharedFolderInfo = gSharedFolderInfo
        frmApplyFolderOptions.ShowDialog()
        ' Clearing the default form instance means the next Apply To click gets a fresh form.
        frmApplyFolderOptions = Nothing
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        '****************************************************
        '* Abstract: OK Click procedure
        '*              Apply folder options to all selected shares
        '*              Hide form
        '****************************************************
        If chkTraverse.CheckState Then
            ' The value is reset to 1 and the form stays open, so the user can confirm again.
            If UDLevel.Value <= 0 Then
                UDLevel.Value = 1
                MsgBox("The sub-folder level value must be at least 1.", MsgBoxStyle.OKOnly + MsgBoxStyle.Exclamation, "SELLETO")
                Exit Sub
            End If
        End If

        If lvwApplyToFolders.Items.Count = 0 Then
            ' The key is lowercased to match the key lookups in ApplyFolderOptions and in the
            ' collection.
            lvwApplyToFolders.Items.Add(LCase(gSharedFolderInfo.SharedFolderName), gSharedFolderInfo.SharedFolderName, "")
        End If

        SaveFolderOptions(gSharedFolderInfo)

        ' The parentheses pass copies, so the ByRef parameters cannot write back into
        ' gSharedFolderInfo. TraverseFolders is not passed on; only the include flag and level
        ' are.
        ApplyFolderOptions((gSharedFolderInfo.IncludeSubFolders), (gSharedFolderInfo.SubFolderLevel), lvwApplyToFolders, (gSharedFolderInfo.SourceSharedFoldersListview), (gSharedFolderInfo.SharedFoldersListCollection))

        Me.Close()
    End Sub
    Private Sub frmFolderOptions_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        blnAutomatic = False

        LoadSharedFolderInfo(gSharedFolderInfo)

        chkinclude_CheckStateChanged(chkinclude, New System.EventArgs())
    End Sub
    Private Sub ApplyFolderOptions(ByRef blnIncludeSubFolders As Boolean, ByRef iSubFolderLevel As Short, ByRef objApplyToFoldersListView As System.Windows.Forms.ListView, ByRef objSrcFoldersListView As System.Windows.Forms.ListView, ByRef colFoldersInfo As Collection)
        ' Any runtime error skips the failing statement and carries on. A failed collection lookup
        ' for one folder therefore does not stop the loop.
        On Error Resume Next

        Dim iCount As Short
        Dim objFolderListItem As System.Windows.Forms.ListViewItem
        Dim strSharedFolderName As String

        If objApplyToFoldersListView Is Nothing Then Exit Sub
        If objSrcFoldersListView Is Nothing Then Exit Sub
        If colFoldersInfo Is Nothing Then Exit Sub

        'The operations on the listview will be too slow without locking it from updating from the screen itself
        LockWindowUpdate(CInt(objSrcFoldersListView.Handle.ToInt32))
        ' Each target is matched to the source list by its item key (Name), not its text. Keys
        ' missing from the source give Nothing and are skipped.
        For iCount = 0 To objApplyToFoldersListView.Items.Count - 1
            strSharedFolderName = objApplyToFoldersListView.Items(iCount).Name
            objFolderListItem = Nothing
            objFolderListItem = objSrcFoldersListView.Items(strSharedFolderName)
            If Not objFolderListItem Is Nothing Then
                SetFolderOptionsToSharedFolderInListview(objFolderListItem, strSharedFolderName, blnIncludeSubFolders, iSubFolderLevel, colFoldersInfo)
            End If
        Next
        ' Releases the redraw lock taken above, so the source list view repaints once with all
        ' changes.
        LockWindowUpdate(0)
    End Sub
    Private Sub SetFolderOptionsToSharedFolderInListview(ByRef objSharedFolderListItem As System.Windows.Forms.ListViewItem, ByRef strSharedFolderName As String, ByRef blnIncludeSubFoldersOption As Boolean, ByRef iFolderLevel As Short, ByRef colFolderInfo As Collection)
        '**********************************************
        '* Abstract: Set the folder information to the items in the listview objects
        '**********************************************
        Dim objInfo As SharedFolderInfo

        If Not objSharedFolderListItem Is Nothing Then

            ' Entries in the collection are keyed by the lowercased folder name.
            objInfo = colFolderInfo.Item(LCase(strSharedFolderName))

            'Set the Include subfolders value
            If objSharedFolderListItem.SubItems.Count > 1 Then
                ' Subitem 0 is the item's own text, so column 1 holds the include flag as "True"
                ' or "False". It is inserted when the row has no such column yet.
                objSharedFolderListItem.SubItems.Item(1).Text = blnIncludeSubFoldersOption
            Else
                objSharedFolderListItem.SubItems.Insert(1, New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, CStr(blnIncludeSubFoldersOption)))
            End If

            'Set the Folder Level option
            If blnIncludeSubFoldersOption = True Then
                ' Example: include True with level 3 shows "3", level 0 shows "All", and include
                ' False shows "Not Applicable". A negative level leaves column 2 and
                ' SubFolderLevel unchanged.
                If iFolderLevel > 0 Then
                    If objSharedFolderListItem.SubItems.Count > 2 Then
                        objSharedFolderListItem.SubItems.Item(2).Text = CStr(iFolderLevel)
                    Else
                        ' By this point column 1 exists, so the count is at least 2 and inserting
                        ' at index 2 appends the column.
                        objSharedFolderListItem.SubItems.Insert(2, New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, CStr(iFolderLevel)))
                    End If

                    objInfo.SubFolderLevel = iFolderLevel
                ElseIf iFolderLevel = 0 Then
                    'Otherwise, if there are no folder level specified, then assign all levels of
                    'subfolders to the traverse
                    If objSharedFolderListItem.SubItems.Count > 2 Then
                        objSharedFolderListItem.SubItems.Item(2).Text = "All"
                    Else
                        objSharedFolderListItem.SubItems.Insert(2, New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, "All"))
                    End If
                    objInfo.SubFolderLevel = 0
                End If
            ElseIf blnIncludeSubFoldersOption = False Then
                If objSharedFolderListItem.SubItems.Count > 2 Then
                    objSharedFolderListItem.SubItems.Item(2).Text = "Not Applicable"
                Else
                    objSharedFolderListItem.SubItems.Insert(2, New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, "Not Applicable"))
                End If
            End If

            objInfo.IncludeSubFolders = blnIncludeSubFoldersOption
        End If
    End Sub

End Class
