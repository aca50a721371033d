''' <summary>
''' Resolves recipient names to directory entries and mail addresses in the domain of this
''' machine, and shows the recipient picker as the address book. Its product names and error log
''' become those of the module's dialogs.
''' </summary>
Public Class ActiveDirectory

    Private Const MODULE_NAME As String = "Pelvera.DirectoryServices.ActiveDirectory"

    Public Sub New(ByVal productLongName As String, ByVal productShortName As String, ByVal errorLogFileName As String)
        gProductLongName = productLongName
        gProductShortName = productShortName
        gErrorLogFileName = errorLogFileName
    End Sub

    ''' <summary>
    ''' Checks each ';'-separated entry of the box that is not a mail address. One match is
    ''' replaced by its cn; several or none go to CheckNamesDialog, which changes or deletes the
    ''' entry. True when every entry is resolved.
    ''' </summary>
    Public Function GetDisplayNames(ByVal ToAddressBox As RichTextBox) As Boolean
        Dim Names As New List(Of String)
        Dim Results As SearchResultCollection
        Dim Result As Boolean = True

        Try
            For Each strEntry As String In ToAddressBox.Text.Split(";"c)
                Dim strName As String = strEntry.Trim
                If strName = "" Or strName.Contains("@") Then
                    If strName <> "" Then Names.Add(strName)
                    Continue For
                End If
                Results = FindRecipients("(anr=" & E_MailWindow.EscapeLdapFilterValue(strName) & ")")
                If Results Is Nothing Then
                    Names.Add(strName)
                    Result = False
                ElseIf Results.Count = 1 Then
                    Names.Add(Results(0).Properties("cn")(0).ToString)
                Else
                    Using dlgCheckNames As New CheckNamesDialog
                        dlgCheckNames.ToAddressName = strName
                        dlgCheckNames.SearchResultCollection = Results
                        If dlgCheckNames.ShowDialog() = DialogResult.OK Then
                            If Not dlgCheckNames.ISDeleteThisList Then
                                If dlgCheckNames.UserDisplayName = "" Then
                                    Names.Add(strName)
                                    Result = False
                                Else
                                    Names.Add(dlgCheckNames.UserDisplayName)
                                End If
                            End If
                        Else
                            Names.Add(strName)
                            Result = False
                        End If
                    End Using
                End If
            Next
            ToAddressBox.Text = String.Join("; ", Names)
        Catch ex As Exception
            Common.WriteToLogFile(MODULE_NAME, "GetDisplayNames", ex.Message, gErrorLogFileName, 0)
            Result = False
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' The mail address of the recipient whose cn, displayName or sAMAccountName is the name;
    ''' empty when there is none.
    ''' </summary>
    Public Function GetEMailAddressForADObjects(ByVal strName As String, ByRef strMailAddress As String) As Boolean
        Dim Results As SearchResultCollection
        Dim strValue As String = E_MailWindow.EscapeLdapFilterValue(strName)

        strMailAddress = String.Empty
        Try
            Results = FindRecipients("(|(cn=" & strValue & ")(displayName=" & strValue & ")(sAMAccountName=" & strValue & "))")
            If Not Results Is Nothing AndAlso Results.Count > 0 Then
                strMailAddress = Results(0).Properties("mail")(0).ToString
            End If
        Catch ex As Exception
            Common.WriteToLogFile(MODULE_NAME, "GetEMailAddressForADObjects", ex.Message, gErrorLogFileName, 0)
        End Try
        Return strMailAddress <> ""
    End Function

    ''' <summary>
    ''' Shows the recipient picker on this domain; the picked names are added to the box.
    ''' </summary>
    Public Sub ShowAddressBookDialog(ByVal ToAddressBox As RichTextBox, ByVal Owner As IWin32Window)
        Dim Names As New List(Of String)

        Try
            Using dlgPicker As New RecipientPickerDialog(DomainServerName(), String.Empty, "All", String.Empty, String.Empty, Owner.Handle.ToInt64)
                If dlgPicker.ShowDialog(Owner) = DialogResult.OK AndAlso Not dlgPicker.RecipientObjectsInfo Is Nothing Then
                    If ToAddressBox.Text.Trim <> "" Then
                        Names.Add(ToAddressBox.Text.Trim.TrimEnd(";"c))
                    End If
                    For Each objRecipient As RecipientSelectionInfo In dlgPicker.RecipientObjectsInfo
                        Names.Add(objRecipient.Name)
                    Next
                    ToAddressBox.Text = String.Join("; ", Names)
                End If
            End Using
        Catch ex As Exception
            Common.WriteToLogFile(MODULE_NAME, "ShowAddressBookDialog", ex.Message, gErrorLogFileName, 0)
        End Try
    End Sub

    ''' <summary>
    ''' Mail recipients of the domain that match the filter; Nothing when the directory cannot be
    ''' searched.
    ''' </summary>
    Private Function FindRecipients(ByVal NameFilter As String) As SearchResultCollection
        Dim SearchRoot As DirectoryEntry = Nothing
        Dim Searcher As DirectorySearcher = Nothing

        If Common.OpenDirectoryEntryObject(Common.GetDefalutNamingContext(DomainServerName()), String.Empty, String.Empty, AuthenticationTypes.Secure, SearchRoot) Then
            If Common.OpenDirectorySearcher(SearchRoot, SearchScope.Subtree, New String() {"cn", "mail", "displayName"}, "(&(mail=*)" & NameFilter & ")", Searcher) Then
                Return Searcher.FindAll()
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' The DNS domain of the logged-on user (USERDNSDOMAIN, set at a domain logon), whose domain
    ''' controllers answer LDAP requests for it.
    ''' </summary>
    Private Function DomainServerName() As String
        Dim strDomain As String = Environment.GetEnvironmentVariable("USERDNSDOMAIN")
        If String.IsNullOrEmpty(strDomain) Then
            strDomain = Environment.UserDomainName
        End If
        Return strDomain
    End Function

End Class
