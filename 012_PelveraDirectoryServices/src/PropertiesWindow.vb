' Looks up one directory entry and shows its attributes in a properties dialog. The caller sets
' DisplayName and EMail before the window is shown. On the first activation, the window builds an
' LDAP filter from those two values, searches the whole subtree under the default naming context,
' and copies the attributes of each match into the text boxes. The OK and Cancel buttons only set
' DialogResult and close the window.
Imports System.DirectoryServices

Friend Class PropertiesWindow

    ''' <summary>
    ''' Holds the value given through DisplayName. It becomes the window title and, after escaping,
    ''' the cn term of the search filter.
    ''' </summary>
    Dim mDisplayNameName As String
    Dim mEMail As String
    ''' <summary>
    ''' Activated fires each time the window regains focus. This flag makes the directory search run
    ''' on the first activation only.
    ''' </summary>
    Dim frmblnActivated As Boolean


    ''' <summary>
    ''' Must be set before the window is first activated, because the search reads it only at that
    ''' point.
    ''' </summary>
    Public WriteOnly Property DisplayName() As String
        Set(ByVal Value As String)
            mDisplayNameName = Value
        End Set
    End Property


    Public WriteOnly Property EMail() As String
        Set(ByVal Value As String)
            mEMail = Value
        End Set
    End Property


    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Backslash is replaced first so that the backslashes added by the later replacements are not
    ''' escaped again. For example, "A*(B)" becomes "A\2aB\28B\29" would be wrong; the result is
    ''' "A\2a\28B\29", and "a\b" becomes "a\5cb".
    ''' </summary>
    Private Shared Function EscapeLdapFilterValue(ByVal value As String) As String
        Return value.Replace("\", "\5c").Replace("*", "\2a").Replace("(", "\28").Replace(")", "\29").Replace(Chr(0), "\00")
    End Function

    Private Sub PropertiesWindow_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Every failing statement is skipped. An attribute missing from a result makes its (0)
        ' index throw, so that variable stays empty for that result.
        On Error Resume Next

        Dim strEmail As String
        Dim strDisplayName As String
        Dim strDepartment As String
        Dim strCompany As String
        Dim strTitle As String
        Dim strAlias As String
        Dim strMail As String
        Dim strMobile As String
        Dim strGivenName As String
        Dim strInitials As String
        Dim strLastName As String
        Dim contextPath As String = String.Empty
        Dim strSearch As String = String.Empty
        Dim directoryObj As System.DirectoryServices.DirectoryEntry = Nothing
        Dim recipientSearcher As System.DirectoryServices.DirectorySearcher = Nothing
        Dim searchResult As System.DirectoryServices.SearchResult
        Dim searchResultCollection As System.DirectoryServices.SearchResultCollection
        Dim strWebpage As String


        ' The title is reset on every activation, outside the run-once guard.
        Me.Text = mDisplayNameName
        If Not frmblnActivated Then
            frmblnActivated = True
            ' Uses And rather than AndAlso, so both tests are evaluated. When both values are
            ' present, the search covers mailbox users, mail-enabled users without a mailbox and
            ' mail-enabled groups, narrowed to an exact cn and mail match.
            If Not String.IsNullOrEmpty(mDisplayNameName) And Not String.IsNullOrEmpty(mEMail) Then
                strSearch = "(&(|(&(objectCategory=person)(objectClass=user)(|(homeMDB=*)(msExchHomeServerName=*)))(&(mailnickname=*)(|(&(objectCategory=person)(objectClass=user)(!(homeMDB=*))(!(msExchHomeServerName=*)))))(&(mailnickname=*)(|(&(objectCategory=group)(!(homeMDB=*))(!(msExchHomeServerName=*))))))(cn=" + EscapeLdapFilterValue(mDisplayNameName) + ")(mail=" + EscapeLdapFilterValue(mEMail) + "))"
            Else
                ' When either value is empty, the same recipient kinds are searched with no name
                ' or mail restriction.
                strSearch = "(|(&(objectCategory=person)(objectClass=user)(|(homeMDB=*)(msExchHomeServerName=*)))(&(mailnickname=*)(|(&(objectCategory=person)(objectClass=user)(!(homeMDB=*))(!(msExchHomeServerName=*)))))(&(mailnickname=*)(|(&(objectCategory=group)(!(homeMDB=*))(!(msExchHomeServerName=*))))))"
            End If
            contextPath = Common.GetDefalutNamingContext("")
            If Common.OpenDirectoryEntryObject(contextPath, String.Empty, String.Empty, AuthenticationTypes.Secure, directoryObj) Then
                ' The attribute names in this list must match the keys read from each result
                ' below. An attribute left out of the list would never be loaded.
                If Common.OpenDirectorySearcher(directoryObj, SearchScope.Subtree, New String() {"cn", "mailNickName", "givenName", "initials", "sn", "displayName", "mail", "mobile", "company", "title", "department", "wWWHomePage"}, strSearch, recipientSearcher) Then
                    searchResultCollection = recipientSearcher.FindAll
                    If searchResultCollection.Count > 0 Then
                        For Each searchResult In searchResultCollection
                            ' Clearing every variable stops a value from the previous result
                            ' carrying over when the current result lacks that attribute and its
                            ' read is skipped.
                            strGivenName = "" : strInitials = "" : strLastName = "" : strDisplayName = "" : strDepartment = "" : strCompany = "" : strTitle = "" : strAlias = "" : strMail = "" : strMobile = "" : strWebpage = ""
                            strGivenName = searchResult.Properties.Item("givenName")(0).ToString
                            strInitials = searchResult.Properties.Item("initials")(0).ToString
                            strLastName = searchResult.Properties.Item("sn")(0).ToString
                            strDisplayName = searchResult.Properties.Item("displayName")(0).ToString
                            strDepartment = searchResult.Properties.Item("department")(0).ToString
                            strCompany = searchResult.Properties.Item("company")(0).ToString
                            strTitle = searchResult.Properties.Item("title")(0).ToString
                            strAlias = searchResult.Properties.Item("mailNickName")(0).ToString

                            strMail = searchResult.Properties.Item("mail")(0).ToString
                            strMobile = searchResult.Properties.Item("mobile")(0).ToString
                            strWebpage = searchResult.Properties.Item("wWWHomePage")(0).ToString

                            ' Every result overwrites the same text boxes. When several entries
                            ' match, the window ends up showing the last one.
                            Me.txtFirstName.Text = strGivenName
                            Me.txtInitials.Text = strInitials
                            Me.txtLastNAme.Text = strLastName
                            Me.txtDisplayName.Text = strDisplayName
                            Me.txtTitle.Text = strTitle
                            Me.txtCompany.Text = strCompany
                            Me.txtDepartment.Text = strDepartment
                            Me.txtEmail.Text = strMail
                            Me.txtAlias.Text = strAlias
                            Me.txtTelephone.Text = strMobile
                            Me.txtWebpage.Text = strWebpage
                        Next
                    End If
                    ' Releases the result collection returned by FindAll once all of its rows have
                    ' been copied.
                    searchResultCollection.Dispose()
                End If
                recipientSearcher.Dispose()
            End If
            directoryObj.Close()
        End If
    End Sub
End Class
