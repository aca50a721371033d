Imports System.IO
Imports ArkDomainScanner70
Imports ArkDomainScanner70.ScanProfile

<Collection("ErrorLog")>
Public Class DomainScannerTests
    Implements IDisposable

    Private ReadOnly _folder As String = Path.Combine(Path.GetTempPath(), "scan-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly _profiles As New ScanProfile
    ' This machine as the network stand-ins name it: its NetBIOS name in WORKGROUP.
    Private ReadOnly _host As String = UCase(Left(Net.Dns.GetHostName().Split("."c)(0), 15))

    Public Sub New()
        Directory.CreateDirectory(_folder)
        ' As 003 calls it (mGlob.ScanProfiles): the data folder and the error log in it.
        Assert.True(_profiles.Initialize(_folder, _folder & "\SELLETOErrorLog.Log", "07.4.01"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(_folder, True)
    End Sub

    Private Function ListFile(ByVal ParamArray lines() As String) As String
        Dim file As String = Path.Combine(_folder, "import.txt")
        IO.File.WriteAllLines(file, lines)
        Return file
    End Function

    Private Shared Function Entries(ByVal manager As HostInfoManager) As List(Of HostInfo)
        Dim items As New List(Of HostInfo)
        Dim handle As Short
        If manager.OpenHostInfoEnum(handle) Then
            Do
                Dim item As HostInfo = manager.GetNextHostInfoItem(handle)
                If handle <> -1 Then items.Add(item)
            Loop While handle <> -1
        End If
        Return items
    End Function

    <Fact>
    Public Sub ImportedComputerListKeepsDomainHostLinesAndMarksHostsOutsideTheirDomain()
        Dim manager As New HostInfoManager
        Dim file As String = ListFile("WORKGROUP\" & LCase(_host), "CORP\" & _host, "WORKGROUP\faraway", "justahost", "WORK GROUP\pc1")

        Assert.True(_profiles.ImportData("Imported", ScanProfileTypeEnum.spTypeImportedComputerList, manager, ArkDomainScanner70.mVariables.ImportDataSourceEnum.ImportDataFromTextFile, file))

        Dim items As List(Of HostInfo) = Entries(manager)
        Assert.Equal(3, manager.TotalItemsCount)
        Assert.Equal(2, manager.ErrorItemsCount)
        Assert.Equal("WORKGROUP\" & _host, items(0).DomainName & "\" & items(0).HostName)
        Assert.Equal(0, items(0).ErrorNumber)
        Assert.Equal(-1, items(1).ErrorNumber)
        Assert.Equal("The computer '" & _host & "' does not belong to 'CORP' domain.", items(1).ErrorMessage)
        Assert.Equal("FARAWAY", items(2).HostName)
        Assert.NotEqual(0, items(2).ErrorNumber)
    End Sub

    <Fact>
    Public Sub ImportedIPListResolvesThisMachineAndSavesOnlyTheAddressesThatResolved()
        Dim manager As New HostInfoManager
        Dim file As String = ListFile("127.0.0.1", "10.255.255.1", "not.an.ip")

        Assert.True(_profiles.ImportData("Addresses", ScanProfileTypeEnum.spTypeImportedIPAddressList, manager, ArkDomainScanner70.mVariables.ImportDataSourceEnum.ImportDataFromTextFile, file))
        Dim items As List(Of HostInfo) = Entries(manager)
        Assert.Equal(2, items.Count)
        Assert.Equal("WORKGROUP\" & _host, items(0).DomainName & "\" & items(0).HostName)
        Assert.Equal("10.255.255.1", items(1).IPAddress)
        Assert.NotEqual(0, items(1).ErrorNumber)
        Assert.Equal("", items(1).DomainName & items(1).HostName)

        Assert.True(_profiles.CreateProfile("Addresses", ScanProfileTypeEnum.spTypeImportedIPAddressList, ScanProfileCreationDispositionEnum.spDispositionCreateNew, file, Nothing, manager))
        Dim saved As New HostInfoManager
        Assert.True(_profiles.ImportData("Addresses", ScanProfileTypeEnum.spTypeImportedIPAddressList, saved, ArkDomainScanner70.mVariables.ImportDataSourceEnum.ImportDataFromDatabase, _folder & "\SavedProfiles.dat"))
        Assert.Equal(New String() {"127.0.0.1"}, Entries(saved).Select(Function(h) h.IPAddress).ToArray())
    End Sub

    <Fact>
    Public Sub SavedComputerListIsListedWithItsDomainsAndComputersAndCannotBeCreatedTwice()
        Assert.True(_profiles.CreateProfileFromComputerList("Favorites", ScanProfileTypeEnum.spTypeSelectedComputerList, ScanProfileCreationDispositionEnum.spDispositionCreateNew, New String() {"WORKGROUP\HOST1", "WORKGROUP\HOST2", "LAB\DC1"}))

        Dim names As Object = Nothing
        Assert.True(_profiles.GetSavedProfiles(names))
        Assert.Equal(New Object() {"Favorites"}, CType(names, Object()).Cast(Of Object).ToArray())
        Dim profileType As ScanProfileTypeEnum
        Assert.True(_profiles.GetProfileType("Favorites", profileType))
        Assert.Equal(ScanProfileTypeEnum.spTypeSelectedComputerList, profileType)

        Dim domains As Object = Nothing, domainCount As Object = Nothing
        Assert.True(_profiles.GetProfileDomainList("Favorites", domains, domainCount))
        Assert.Equal(New String() {"LAB", "WORKGROUP"}, CType(domains, IEnumerable).Cast(Of Object).Select(Function(d) UCase(CStr(d))).OrderBy(Function(d) d).ToArray())
        Dim computers As Object = Nothing, computerCount As Object = Nothing
        Assert.True(_profiles.GetProfileComputerList("Favorites", "WORKGROUP", computers, computerCount))
        Assert.Equal(2, CInt(computerCount))
        Assert.Equal(New String() {"HOST1", "HOST2"}, CType(computers, IEnumerable).Cast(Of Object).Select(Function(c) UCase(CStr(c))).OrderBy(Function(c) c).ToArray())

        Dim ex As Exception = Record.Exception(Sub() _profiles.CreateProfileFromComputerList("Favorites", ScanProfileTypeEnum.spTypeSelectedComputerList, ScanProfileCreationDispositionEnum.spDispositionCreateNew, New String() {"WORKGROUP\HOST3"}))
        Assert.Contains("already exists", ex.Message)
    End Sub

    ' Scan Profile (Computers) > New: a computer list is imported, then the IP address option's
    ' file is chosen but not imported. OK asks for its import and saves no profile.
    <Fact>
    Public Sub ChosenIPAddressFileIsToBeImportedBeforeOK()
        Dim computers As String = ListFile("WORKGROUP\" & _host)
        Dim addresses As String = Path.Combine(_folder, "addresses.txt")
        File.WriteAllLines(addresses, {"127.0.0.1"})
        Dim messages As New List(Of String)
        Dim box As Action(Of Form) = Nothing
        box = Sub(b)
                  messages.Add(CStr(b.GetType().GetField("msgbox_text", Members).GetValue(b)))
                  b.Close()
                  Answer("MessageBoxForm", box)
              End Sub
        Answer("MessageBoxForm", box)
        Dim choose As Action(Of Form, String, String) = Sub(f, button, file)
                                                             Answer("Select File", Sub(d) ChooseFile(d, file))
                                                             Click(f, button)
                                                         End Sub
        Answer("frmScanProfile", Sub(f) f.BeginInvoke(Sub()
                                                          WaitUntil(Function() CType(Item(f, "txtComputer"), TextBox).Visible)
                                                          CType(Item(f, "txtProfileName"), TextBox).Text = "Addresses"
                                                          CType(Item(f, "_optProfileType_2"), RadioButton).Checked = True
                                                          choose(f, "_cmdBrowseFile_0", computers)
                                                          Click(f, "_cmdImportEntries_0")
                                                          CType(Item(f, "_optProfileType_3"), RadioButton).Checked = True
                                                          choose(f, "_cmdBrowseFile_1", addresses)
                                                          Click(f, "cmdOk")
                                                          If f.Visible Then Click(f, "cmdCancel")
                                                      End Sub))
        Try
            _profiles.InvokeDialog(ScanProfileCreationDispositionEnum.spDispositionCreateNew, "", Nothing)
        Finally
            [Stop]()
        End Try
        Assert.Equal("Click 'Import' to import list of IP addresses from the selected file.", messages.Last())
        Assert.False(_profiles.ScanProfileExists("Addresses"))
    End Sub

    ' Runs the account profile wizard on New: servers from the scan profile "This machine", the
    ' account root, the name given, Finish; a wizard that Finish leaves open is closed. Returns the
    ' name handed back.
    Private Function AccountWizard(ByVal accounts As UserProfile, ByVal name As String, ByVal steps As List(Of String)) As String
        Dim failure As Exception = Nothing
        Dim driver As New Timer With {.Interval = 50}
        AddHandler driver.Tick,
            Sub()
                Dim wizard As frmAccountProfile = Application.OpenForms.OfType(Of frmAccountProfile)().FirstOrDefault()
                If wizard Is Nothing OrElse Not wizard.Visible Then Return
                driver.Stop()
                Try
                    steps.Add(wizard.lblStep.Text)
                    Dim servers As ServerSelection = CType(wizard.pnlHolder.Controls(0), ServerSelection)
                    servers.optSelectProfile.Checked = True
                    servers.cboScanprofiles.SelectedIndex = servers.cboScanprofiles.FindStringExact("This machine")
                    wizard.cmdNext.PerformClick()
                    steps.Add(wizard.lblStep.Text)
                    Dim view As AccountSelection = CType(wizard.pnlHolder.Controls(0), AccountSelection)
                    view.cmdRefreshAccounts.PerformClick()
                    view.dgAccounts.ClearSelection()
                    view.dgAccounts.Rows.Cast(Of DataGridViewRow)().First(Function(r) CStr(r.Cells(0).Value) = "root").Selected = True
                    view.cmdAdd.PerformClick()
                    view.txtProfileName.Text = name
                    wizard.cmdFinish.PerformClick()
                    If wizard.DialogResult = Windows.Forms.DialogResult.None Then wizard.cmdClose.PerformClick()
                Catch ex As Exception
                    failure = ex
                    wizard.Close()
                End Try
            End Sub
        driver.Start()
        Dim newName As String = String.Empty
        accounts.CreateNewAccountProfile(newName)
        If failure IsNot Nothing Then Throw New Exception("wizard", failure)
        Return newName
    End Function

    <Fact>
    Public Sub AccountProfileWizardTakesServersFromAScanProfileThenAccountsAndSavesTheProfile()
        Assert.True(_profiles.CreateProfileFromComputerList("This machine", ScanProfileTypeEnum.spTypeSelectedComputerList, ScanProfileCreationDispositionEnum.spDispositionCreateNew, New String() {"WORKGROUP\" & _host}))
        ' As 003 mGlob.AccountProfiles calls it.
        Dim accounts As New UserProfile
        accounts.AppPath = _folder
        accounts.ErrorLogFileName = _folder & "\SELLETOErrorLog.Log"
        Dim steps As New List(Of String)
        Assert.Equal("Admins", AccountWizard(accounts, "Admins", steps))
        Assert.Equal(New String() {"Step 1 of 2:  Select servers to view Users and Groups", "Step 2 of 2:  Select User/Group Account(s)"}, steps)
        Dim saved As New List(Of String)
        accounts.GetSavedUserProfile(saved)
        Assert.Equal(New String() {"Admins"}, saved.ToArray())
        Dim details As New Dictionary(Of String, List(Of String))
        Assert.True(accounts.GetProfileDetails("Admins", details))
        Assert.Equal(New String() {"root"}, details.Keys.ToArray())

        ' A profile whose account row cannot be written (its table lacks a column) is not saved:
        ' Finish leaves the wizard open.
        Dim db As Object = CreateObject("ADODB.Connection")
        db.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Path.Combine(_folder, UserProfile.ENTERPRISE_USER_PROFILE_DATABASE))
        db.Execute("ALTER TABLE [tblUserSavedProfileDetails] DROP COLUMN [Host Name]")
        db.Close()
        Assert.Equal("", AccountWizard(accounts, "Auditors", New List(Of String)))
    End Sub

    <Fact>
    Public Sub BrowseComputersShowsTheDomainsComputersInPlaceOfThePlaceholderOnce()
        ' As frmScanProfile's Add From opens it.
        Dim browse As New frmBrowseComputers
        browse.AppPath = _folder
        browse.SourceComputerListBox = New ListBox
        browse.ErrorLogFileName = _folder & "\SELLETOErrorLog.Log"
        browse.ProfileObject = _profiles
        browse.Show()
        Try
            ' The tree is built on the first activation, which Mono raises only under a window manager.
            GetType(Form).GetMethod("OnActivated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(browse, New Object() {EventArgs.Empty})
            Dim workgroup As TreeNode = browse.tvwEnterprise.Nodes(0).Nodes("workgroup")
            workgroup.Expand()
            Assert.Equal(New String() {_host}, workgroup.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray())
            workgroup.Collapse()
            workgroup.Expand()
            Assert.Equal(New String() {_host}, workgroup.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray())
        Finally
            browse.Close()
        End Try
    End Sub

End Class
