''' <summary>
''' Lets the user resolve a recipient name that matched several directory entries, or none, by
''' picking one entry or choosing to drop the name from the list. The caller sets ToAddressName and
''' SearchResultCollection before showing the dialog. On the first activation the results fill a
''' tree with one node per entry, showing cn and mail, with an icon chosen by schema class. OK turns
''' the chosen option into ISDeleteThisList and UserDisplayName, which the caller reads back after
''' an OK result. Properties opens a detail window for the selected node, and double-clicking a node
''' acts as OK.
''' </summary>
Friend Class CheckNamesDialog

    Public WriteOnly Property ToAddressName() As String
        Set(ByVal value As String)
            mToAddressName = value
        End Set
    End Property

    Public Property UserDisplayName() As String
        Get
            Return mUserDisplayName
        End Get
        Set(ByVal value As String)
            mUserDisplayName = value
        End Set
    End Property

    Public Property ISDeleteThisList() As Boolean
        Get
            Return mISDeleteThisList
        End Get
        Set(ByVal value As Boolean)
            mISDeleteThisList = value
        End Set
    End Property

    Public WriteOnly Property SearchResultCollection() As System.DirectoryServices.SearchResultCollection
        Set(ByVal value As System.DirectoryServices.SearchResultCollection)
            mSearchResultCollection = value
        End Set
    End Property

#Region "Variables Declaration"
    Private mUserDisplayName As String
    Private mISDeleteThisList As Boolean = False
    Private frmActivated As Boolean
    Private mSearchResultCollection As System.DirectoryServices.SearchResultCollection
    Private mToAddressName As String
    Private MODULE_NAME As String = "CheckNamesDialog"
#End Region

    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub CheckNames_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        ' Activated fires each time the form regains focus, so the flag keeps the tree from being
        ' filled again and again.
        If Me.frmActivated = False Then
            Me.frmActivated = True

            ' More than one result fills the tree and zero results disable it; exactly one result
            ' leaves the tree as the designer built it.
            If Me.mSearchResultCollection.Count > 1 Then

                Dim objSearchResult As System.DirectoryServices.SearchResult
                objSearchResult = Nothing
                Dim key As String
                Dim strText As String
                For Each objSearchResult In Me.mSearchResultCollection
                    ' Every result is expected to carry at least one cn and one mail value,
                    ' because index 0 is read without a check.
                    strText = objSearchResult.Properties("cn")(0).ToString & "[" & objSearchResult.Properties("mail")(0).ToString & "]"
                    ' The entry is opened only to read its schema class, and the Using block
                    ' disposes it straight after.
                    Using objEntry As System.DirectoryServices.DirectoryEntry = objSearchResult.GetDirectoryEntry
                        ' The schema class is lowercased so its case does not matter; any class
                        ' other than user or group is shown as Contact.
                        If objEntry.SchemaClassName.ToLower = "user" Then
                            key = "User"
                        ElseIf objEntry.SchemaClassName.ToLower = "group" Then
                            key = "Group"
                        Else
                            key = "Contact"
                        End If
                    End Using
                    ' The node Name holds the cn, which OK returns as the display name. The key
                    ' string is used as both image keys in the ImageList set in Load.
                    Dim Node As System.Windows.Forms.TreeNode = Me.tvwUser.Nodes.Add(objSearchResult.Properties("cn")(0).ToString, strText, key, key)
                    Node.Tag = objSearchResult.Properties("mail")(0).ToString
                Next
                Me.optChangeTo.Checked = True
            ElseIf (Me.mSearchResultCollection.Count = 0) Then
                Me.InvalidateTreeView()
            End If
        End If
    End Sub

    ''' <summary>
    ''' With nothing to choose from, this forces the delete option and disables the tree and
    ''' Properties button.
    ''' </summary>
    Private Sub InvalidateTreeView()
        Me.tvwUser.Nodes.Clear()
        Me.tvwUser.Nodes.Add("(No suggestions)")
        Me.optDeleteThisList.Checked = True
        Me.tvwUser.Enabled = False
        Me.PropertiesButton.Enabled = False
        ' This overwrites the "more than one" text that Load set, because Load runs before the
        ' first Activated.
        Me.DescriptionLabel.Text = gProductLongName + " does not recognize " + """" + Me.mToAddressName + """"
    End Sub

    Private Sub CheckNames_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.frmActivated = False
        Me.tvwUser.ImageList = Me.ImageList1
        Me.DescriptionLabel.Text = gProductLongName + " Founds more than one " + """" + Me.mToAddressName + """"
    End Sub

    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Try
            If Me.optDeleteThisList.Checked = True Then
                Me.mISDeleteThisList = True
                Me.mUserDisplayName = String.Empty
            Else
                Me.mISDeleteThisList = False
                If Me.tvwUser.Nodes.Count > 0 And Me.tvwUser.SelectedNode IsNot Nothing Then
                    Me.mUserDisplayName = Me.tvwUser.SelectedNode.Name
                Else
                    ' With the change option chosen but no node selected, the caller gets an empty
                    ' name and the delete flag set to False.
                    Me.mUserDisplayName = String.Empty
                End If
            End If
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            ' If an error occurs, Close is never reached, so the dialog stays open after the error
            ' is logged.
            Common.WriteToLogFile(MODULE_NAME, "OK_Button_Click", ex.Message, gErrorLogFileName, 0)
        End Try
    End Sub

    Private Sub PropertiesButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PropertiesButton.Click
        Try
            If Me.tvwUser.SelectedNode IsNot Nothing Then
                Dim objPropertiesWindow As PropertiesWindow = New PropertiesWindow
                objPropertiesWindow.DisplayName = Me.tvwUser.SelectedNode.Name
                objPropertiesWindow.EMail = CStr(Me.tvwUser.SelectedNode.Tag)
                objPropertiesWindow.ShowDialog()
                ' A form shown with ShowDialog is not disposed when it closes, so it is disposed
                ' here.
                objPropertiesWindow.Dispose()
                objPropertiesWindow = Nothing
            End If
        Catch ex As Exception
            Common.WriteToLogFile(MODULE_NAME, "PropertiesButton_Click", ex.Message, gErrorLogFileName, 0)
        End Try
    End Sub

    Private Sub tvwUser_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvwUser.NodeMouseDoubleClick
        ' Double-click commits whichever option button is checked, exactly as clicking OK would.
        Me.OK_Button_Click(Me.OK_Button, New System.EventArgs)
    End Sub
End Class
