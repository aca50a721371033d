' Lets the user pick one or more directory objects of a given class from an LDAP server and hands
' them back as name and distinguished-name pairs. On first activation the dialog reads the
' server's root DSE for its default naming context, builds a filter, and runs the shared
' BackgroundSearch object's StartSearch on a new thread. Each ResultFound event is marshalled to
' the UI thread, buffered, and added to the list view in batches of 300. SearchCompleted flushes
' the rest and restores the controls. A running search is halted only by raising the
' ISThreadStoped flag on that shared object, which OK, Cancel, closing, Stop and each new search
' do first.
Imports System.Threading
Imports System.Collections.ObjectModel
Imports System.DirectoryServices

Friend Class RecipientPickerDialog

    ''' <summary>
    ''' Filled by OK with one entry per selected row, replacing any collection assigned through
    ''' RecipientObjectsInfo.
    ''' </summary>
    Private mcolRecipientInfo As Collection(Of RecipientSelectionInfo)
    Dim mErrLogFileName As String = gErrorLogFileName

    ''' <summary>
    ''' Lets the first Activated event run the initial full enumeration once, not every time the
    ''' dialog regains focus.
    ''' </summary>
    Dim blnFormActivated As Boolean

    Dim mstrServerNameWithPortNo As String
    Dim mstrOrganizationName As String
    Dim mstrRecipientObjectClassName As String
    Dim mstrUserName As String
    Dim mstrPassword As String
    ''' <summary>
    ''' One search object reused by every search, so settings from an earlier search stay on it
    ''' unless overwritten.
    ''' </summary>
    Dim WithEvents bkgSearch As New BackgroundSearch
    ''' <summary>
    ''' Rows waiting to be added to the list view; reset to Nothing each time they are flushed.
    ''' </summary>
    Dim RecipientItems() As ListViewItem
    Dim search As Thread

    ''' <summary>
    ''' Stores the connection and filter settings only; the search starts on the first Activated
    ''' event, after Load has set up the list view.
    ''' </summary>
    Public Sub New(ByVal strServerNameWithPortNo As String, ByVal strOrganizationName As String, ByVal strRecipientObjectClassName As String, ByVal strUserName As String, ByVal strPassword As String, ByVal lngHandle As Long)

        Me.InitializeComponent()
        mstrServerNameWithPortNo = strServerNameWithPortNo
        mstrOrganizationName = strOrganizationName
        mstrRecipientObjectClassName = strRecipientObjectClassName
        mstrUserName = strUserName
        mstrPassword = strPassword

    End Sub

    Public Property RecipientObjectsInfo() As Collection(Of RecipientSelectionInfo)

        Get
            Return mcolRecipientInfo
        End Get
        Set(ByVal value As Collection(Of RecipientSelectionInfo))
            mcolRecipientInfo = value
        End Set

    End Property

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        Dim objRecipientInfo As RecipientSelectionInfo
        Dim objLvItem As ListViewItem
        If Me.RecipientsListview.SelectedItems.Count > 0 Then

            ' Rebuilt from scratch so a later OK never keeps rows from an earlier pick.
            mcolRecipientInfo = Nothing
            mcolRecipientInfo = New Collection(Of RecipientSelectionInfo)

            For Each objLvItem In Me.RecipientsListview.SelectedItems

                objRecipientInfo = New RecipientSelectionInfo
                objRecipientInfo.Name = objLvItem.Text
                ' Column 1 holds the distinguishedName value from the search, despite its
                ' Organizational Unit header.
                objRecipientInfo.ObjectPath = objLvItem.SubItems.Item(1).Text
                mcolRecipientInfo.Add(objRecipientInfo)
                objRecipientInfo = Nothing

            Next
            ' DialogResult is set before Close so the caller sees OK; the stop flag keeps the
            ' worker from feeding rows into a closing form.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK

            stopCurrentThread()

            Me.Close()
        Else
            MessageBox.Show("Select atleast one object to proceed", "Recipient Picker", MessageBoxButtons.OK, MessageBoxIcon.Information)

        End If

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click

        stopCurrentThread()

        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub RecipientPicker_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated

        If Not blnFormActivated Then

            blnFormActivated = True
            Me.ProgressBar.Visible = True

            EnumerateRecipients(String.Empty)

        End If

    End Sub

    Private Sub InitializeRecipientListView()

        With Me.RecipientsListview

            .Items.Clear()
            .Columns.Clear()
            .View = View.Details
            .LabelEdit = False
            .HideSelection = False
            .FullRowSelect = True
            .MultiSelect = True
            ' Rows get their icon by ImageKey, which AddTextToListBox sets to the object class
            ' name, so an icon shows only if imgListReports has an image under that key.
            .SmallImageList = Me.imgListReports
            .Columns.Add("", "Name", 150)
            .Columns.Add("", "Organizational Unit", 200)

        End With

    End Sub

    ''' <summary>
    ''' Builds the filter, resolves the search root and hands both to bkgSearch on a fresh thread;
    ''' an empty AdditionalLDAPQuery enumerates every object the base filter matches, and failures
    ''' are only logged.
    ''' </summary>
    Private Sub EnumerateRecipients(ByVal AdditionalLDAPQuery As String)

        Dim LDAPFilterString As String = String.Empty
        Dim strRootDSEPath As String = String.Empty
        Dim strDefaultNamingContext As String = String.Empty
        Dim ADSPath As String = String.Empty
        Dim strRecipientQueryPath As String = String.Empty
        Dim deRootDSE As DirectoryEntry = Nothing

        Try

            If String.IsNullOrEmpty(mstrRecipientObjectClassName) = True Then

                Common.WriteToLogFile("DirectoryServices", "EnumerateRecipients", "ReceipientObjectClassName can not be Empty", mErrLogFileName, 0)
                Exit Sub

            End If

            LDAPFilterString = Common.GetLDAPFilterString(mstrRecipientObjectClassName)

            If String.IsNullOrEmpty(AdditionalLDAPQuery) = False Then

                ' Inserts the clause before the filter's last character, so a filter such as
                ' (&(objectClass=user)) with (cn=ab*) becomes (&(objectClass=user)(cn=ab*)); this
                ' works only when that last character closes an AND group.
                LDAPFilterString = LDAPFilterString.Insert((LDAPFilterString.Length - 1), AdditionalLDAPQuery)

            End If

            If String.IsNullOrEmpty(LDAPFilterString) = False Then

                strRootDSEPath = "LDAP://" & mstrServerNameWithPortNo & "/rootDSE"

                If Common.OpenDirectoryEntryObject(strRootDSEPath, mstrUserName, mstrPassword, AuthenticationTypes.Secure, deRootDSE) Then

                    ' The default naming context is the DN of the server's domain partition, so
                    ' the search is rooted there.
                    strDefaultNamingContext = deRootDSE.Properties("defaultNamingContext")(0).ToString
                    If String.IsNullOrEmpty(strDefaultNamingContext) = False Then

                        strRecipientQueryPath = "LDAP://" & mstrServerNameWithPortNo & "/" & strDefaultNamingContext

                        ' Closed and set to Nothing here so the Finally block does not close it a
                        ' second time.
                        deRootDSE.Close()
                        deRootDSE = Nothing


                        With Me.bkgSearch

                            .RootPath = strRecipientQueryPath
                            .FilterString = LDAPFilterString
                            ' Credentials are passed only when a user name was given; otherwise
                            ' the fields keep whatever an earlier search put on this shared
                            ' object.
                            If (String.IsNullOrEmpty(mstrUserName) = False) Then
                                .UserID = mstrUserName
                                .Password = mstrPassword
                                .IntegratedAuthentication = True
                            End If
                            Me.RecipientsListview.Items.Clear()
                            Me.SelectedObjectLabel.Text = String.Empty
                            .PageSize = 1000

                            ' bkg_ResultFound reads cn, name and distinguishedName from these
                            ' attributes.
                            .PropertiesToLoad = New String() {"distinguishedName", "name", "cn", "ADsPath"}

                            InvalidateControls(False)

                            ' Raises the flag to stop any earlier search, then clears it for the
                            ' new one; nothing here waits for the earlier thread to finish.
                            stopCurrentThread()

                            bkgSearch.ISThreadStoped = False

                            ' StartSearch runs off the UI thread, which is why the result and
                            ' completion handlers go through Me.Invoke.
                            search = New System.Threading.Thread(AddressOf .StartSearch)
                            search.Start()

                        End With

                    End If

                End If

            End If


        Catch ex As Exception

            Common.WriteToLogFile("BrowseForReceipientsDialog", "EnumerateRecipients", ex.Message, mErrLogFileName, 0)

        Finally

            ' Reached with an open entry only when something failed before the close above.
            If deRootDSE IsNot Nothing Then
                deRootDSE.Close()
                deRootDSE = Nothing
            End If

        End Try

    End Sub

    ''' <summary>
    ''' False puts the dialog in searching mode: input locked and Clear relabelled Stop, which
    ''' ClearButton_Click tests by its text. True reverses this but leaves ProgressLabel unchanged.
    ''' </summary>
    Private Sub InvalidateControls(ByVal Enabled As Boolean)

        Me.SearchTextbox.Enabled = Enabled
        Me.FindNowButton.Enabled = Enabled

        If Enabled = False Then
            Me.ClearButton.Text = "Stop"
            Me.ProgressLabel.Text = "Enumerating..."
            Me.ProgressBar.Visible = True

        Else
            Me.ClearButton.Text = "Clear"
            Me.ProgressBar.Visible = False

        End If

    End Sub

    ''' <summary>
    ''' Skips objects lacking cn or distinguishedName; an empty cn falls back to name.
    ''' </summary>
    Private Sub bkg_ResultFound(ByVal result As SearchResult) Handles bkgSearch.ResultFound


        Dim newItem As ListViewItem

        newItem = New ListViewItem()
        Dim ObjectName As String = String.Empty
        Dim ObjectPath As String = String.Empty

        If result.Properties.Contains("cn") And result.Properties.Contains("distinguishedName") Then

            If String.IsNullOrEmpty(result.Properties("cn")(0).ToString) = False Then
                ObjectName = result.Properties("cn")(0).ToString
            Else
                ObjectName = result.Properties("name")(0).ToString
            End If

            ObjectPath = result.Properties("distinguishedName")(0).ToString

            Dim invocation As New displayResult(AddressOf AddTextToListBox)

            Try
                ' Invoke blocks the search thread until the row is buffered, so rows reach the
                ' buffer in result order.
                Me.Invoke(invocation, New Object() {ObjectName, ObjectPath})
            Catch ex As ObjectDisposedException
                ' The form has closed, so the row is dropped.
            Catch ex As InvalidOperationException When Me.IsDisposed OrElse Me.Disposing OrElse Not Me.IsHandleCreated
                ' The form has closed, so the row is dropped.
            End Try


        End If


    End Sub

    ''' <summary>
    ''' Example: the first result creates a one-slot array and each later one grows it by one; when
    ''' the 300th arrives (upper bound 299) all 300 go into the list view at once and the buffer
    ''' resets, so the next result starts a new batch.
    ''' </summary>
    Private Sub AddTextToListBox(ByVal ObjectName As String, ByVal ObjectPath As String)

        Dim newItem As ListViewItem

        newItem = New ListViewItem()

        If RecipientItems Is Nothing Then

            ReDim Preserve RecipientItems(0)
            newItem.Text = ObjectName

            newItem.ImageKey = mstrRecipientObjectClassName

            newItem.SubItems.Add(ObjectPath)


            RecipientItems(RecipientItems.GetUpperBound(0)) = newItem

        Else
            ReDim Preserve RecipientItems(RecipientItems.GetUpperBound(0) + 1)
            newItem.Text = ObjectName
            newItem.ImageKey = mstrRecipientObjectClassName
            newItem.SubItems.Add(ObjectPath)
            RecipientItems(RecipientItems.GetUpperBound(0)) = newItem

            If RecipientItems.GetUpperBound(0) >= 299 Then

                Me.RecipientsListview.Items.AddRange(RecipientItems)
                Me.ProgressLabel.Text = Me.RecipientsListview.Items.Count & " object(s) found."
                RecipientItems = Nothing
            Else


            End If

        End If

        newItem = Nothing

    End Sub

    ''' <summary>
    ''' Flushes any partial batch of fewer than 300 rows left when the search ends or is stopped.
    ''' Selecting the first row raises SelectedIndexChanged, which enables OK.
    ''' </summary>
    Private Sub HideProgressEx()

        Me.ProgressBar.Visible = False
        If (RecipientItems Is Nothing) = False Then

            Me.RecipientsListview.Items.AddRange(RecipientItems)
            Me.ProgressLabel.Text = Me.RecipientsListview.Items.Count & " object(s) found."
            RecipientItems = Nothing

        End If

        If RecipientsListview.Items.Count = 0 Then

            NoDataLabel.Visible = True
            NoDataLabel.BringToFront()

            ProgressLabel.Text = String.Empty
        Else
            RecipientsListview.Items.Item(0).Selected = True

            NoDataLabel.Visible = False
            NoDataLabel.SendToBack()

        End If

        InvalidateControls(True)

    End Sub

    Private Sub RecipientPicker_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing


        stopCurrentThread()

    End Sub

    Private Sub RecipientPicker_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        InitializeRecipientListView()
    End Sub

    Private Sub RecipientsListview_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RecipientsListview.SelectedIndexChanged

        Me.SelectedObjectLabel.Text = Me.RecipientsListview.SelectedItems.Count & " object(s) selected."
        ' OK stays enabled only while something is selected.
        Me.OK_Button.Enabled = Me.RecipientsListview.SelectedItems.Count > 0

    End Sub

    Private Delegate Sub hideProgressBar()
    Private Delegate Sub displayResult(ByVal ObjectName As String, ByVal ObjectPath As String)

    ''' <summary>
    ''' Search errors are logged, not shown; the controls are restored either way.
    ''' </summary>
    Private Sub bkgSearch_SearchCompleted(ByVal SearchError As Exception) Handles bkgSearch.SearchCompleted

        Dim invocation As New hideProgressBar(AddressOf Me.HideProgressEx)

        If SearchError IsNot Nothing Then Common.WriteToLogFile("BrowseForReceipientsDialog", "StartSearch", SearchError.Message, mErrLogFileName, 0)

        Try
            Me.Invoke(invocation)
        Catch ex As ObjectDisposedException
            ' The form has closed, so there is nothing left to update.
        Catch ex As InvalidOperationException When Me.IsDisposed OrElse Me.Disposing OrElse Not Me.IsHandleCreated
            ' The form has closed, so there is nothing left to update.
        End Try


    End Sub

    ''' <summary>
    ''' Restarts the search with a cn prefix clause from the search box, or a full enumeration when
    ''' the box is empty.
    ''' </summary>
    Private Sub FindNowButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FindNowButton.Click

        Dim strAdditionalQuery As String = String.Empty

        stopCurrentThread()
        NoDataLabel.Visible = False

        If String.IsNullOrEmpty(Me.SearchTextbox.Text) = False Then

            ' Escaping keeps typed parentheses or backslashes from changing the filter's
            ' structure; "Smith" gives (cn=Smith*), a prefix match, and text of only spaces passes
            ' the check above and trims to (cn=*).
            strAdditionalQuery = "(cn=" & EscapeLdapFilterValue(Me.SearchTextbox.Text.Trim) & "*)"
            Me.ProgressBar.Visible = True

        End If

        EnumerateRecipients(strAdditionalQuery)

    End Sub

    Private Shared Function EscapeLdapFilterValue(ByVal value As String) As String

        ' Backslash is replaced first so the backslashes added by later replacements are not
        ' escaped again; "a(b" becomes "a\28b". Asterisks pass through unchanged.
        Return value.Replace("\", "\5c").Replace("(", "\28").Replace(")", "\29").Replace(ChrW(0), "\00")

    End Function

    Private Sub SearchTextbox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SearchTextbox.KeyPress

        If e.KeyChar = ControlChars.Cr Then 'Enter button pressed
            FindNowButton_Click(FindNowButton, New System.EventArgs)
        End If

    End Sub

    Private Sub ClearButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearButton.Click

        ' The button's caption holds the state: Stop while searching, Clear otherwise.
        If Me.ClearButton.Text.ToLower = "Stop".ToLower Then

            stopCurrentThread()

            ' Keeps and shows the rows already buffered instead of discarding them.
            HideProgressEx()

            InvalidateControls(True)

        Else

            ' Running Find with an empty box brings back the full list.
            SearchTextbox.Clear()

            FindNowButton_Click(FindNowButton, New System.EventArgs)

        End If

    End Sub

    ''' <summary>
    ''' Only raises the flag on bkgSearch; the search thread is neither waited for nor ended here.
    ''' </summary>
    Private Sub stopCurrentThread()

        bkgSearch.ISThreadStoped = True

    End Sub

End Class
