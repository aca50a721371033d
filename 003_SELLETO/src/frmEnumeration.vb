' Runs a dialog that collects a domain and the credentials used to connect to it, binds to that
' domain, and records the connection. The domain is either typed or picked from a list enumerated
' through the WinNT directory provider. The credentials are either the current logon or an
' explicit user name and password. On load it fills the domain and user lists, syncs the
' credential controls, and in edit mode prefills everything from ConnectInfo. OK validates the
' input and then starts the Updater process named "MakeConnection"; Updater_ProcessStart routes
' that name to ConnectToServerWithUpdater, which binds, refreshes saved profiles, ensures the
' settings XML exists, stores the connection and closes the form. Passwords are looked up first
' from ProfileManagment profiles, then from TempProfileTable keyed by domain name.
Imports System.Data.SqlClient
Imports System.XMl
Imports System.IO
Imports System.runtime.serialization.formatters.Soap
Imports System.runtime.serialization.formatters.Binary
Imports System.runtime.serialization
Imports Pelvera.Common.SystemInfoManager
Imports System.Windows.Forms
Imports Pelvera.Common.ListViewSorter
Imports Pelvera.Common.UIUtilities
Imports System.Collections.Generic
Imports System.ComponentModel
Imports Pelvera.Common.Utility
Imports ARKManager70.Agent

Imports Microsoft.Win32
Imports System.Security.Cryptography
Imports System.Security.Cryptography.Xml
Imports System.Data.Common

Imports Pelvera.Office.Application.UI


Public Class frmEnumeration
	Inherits System.Windows.Forms.Form

       ''' <summary>
       ''' Shown in lblDescription when the form loads.
       ''' </summary>
       Public Const DESCRIPTION As String = "Specify a domain or select a domain from the drop-down list. Check 'Log on using current user' to specify alternate credential for connecting to the domain."
       Public Const HEADER As String = " The Directory Server name will be used to retrieve servers present in domain. Select or enter domain name, user account to connect to the directory server."
       ''' <summary>
       ''' Passed to WriteToLog by each catch block so log entries name this form as their source.
       ''' </summary>
       Public Const MODULE_NAME As String = "frmEnumeration"


       ''' <summary>
       ''' Backing field for OperationMode; the edit-mode checks in this form read
       ''' ConnectInfo.OperationMode rather than this value.
       ''' </summary>
       Dim iOperationMode As Int32
       ''' <summary>
       ''' Backing field for HideGrid; AddNewRowToGrid writes into it, so the caller must assign
       ''' HideGrid before adding rows or the write throws and is only logged.
       ''' </summary>
       Dim dgPass As DataGridView
       ''' <summary>
       ''' Nothing for a brand-new connection; when set and its OperationMode is Mode.Edit, the load
       ''' handler prefills the controls from it.
       ''' </summary>
       Dim objconnect As ConnectionSelInfo

       ''' <summary>
       ''' Declared WithEvents so Updater_ProcessStart can handle its ProcessStart event and run the
       ''' connection work by process name.
       ''' </summary>
       Private WithEvents Updater As New ProcessStatusUpdater(False)

       ''' <summary>
       ''' Compared against the Int32 OperationMode values, so Create is 0 and Edit is 1.
       ''' </summary>
       Enum Mode As Integer
           Create
           Edit
       End Enum

#Region "Properties"

       ''' <summary>
       ''' Stores the information given from connection seletion to display an existing connection in edit mode.
       ''' </summary>
       ''' <value></value>
       ''' <returns></returns>
       ''' <remarks></remarks>
       Public Property ConnectInfo() As ConnectionSelInfo
           Get
               Return objconnect
           End Get
           Set(ByVal value As ConnectionSelInfo)
               objconnect = value
           End Set
       End Property

       ''' <summary>
       ''' Creates and Updates the connection entry and makes connection to server.
       ''' </summary>
       ''' <value>Enum Mode.Create- Creates new connection information. Enum Mode.Edit- Edits an existing connection information.</value>
       ''' <returns></returns>
       ''' <remarks></remarks>
       Public Property OperationMode() As Int32
           Get
               Return iOperationMode
           End Get
           Set(ByVal value As Int32)
               iOperationMode = value
           End Set
       End Property

       ''' <summary>
       ''' Stores the domain details, the number of servers responsible and their addresses.
       ''' </summary>
       ''' <value></value>
       ''' <returns></returns>
       ''' <remarks></remarks>
       Public Property HideGrid() As DataGridView
           Get
               Return dgPass
           End Get
           Set(ByVal value As DataGridView)
               dgPass = value
           End Set
       End Property

#End Region

#Region "Events"

       ''' <summary>
       ''' Fills the controls with determied data as and when the form loads.
       ''' </summary>
       ''' <param name="sender"></param>
       ''' <param name="e"></param>
       ''' <remarks></remarks>
       Private Sub Enumeration_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
           lblDescription.Text = DESCRIPTION

           ' Domains must be loaded before MakeEditSelection runs, because edit mode searches
           ' cboDomainList for the saved domain name.
           LoadDomains(cboDomainList)
           ' Filling cboUserName before edit mode matters: LoadEditPassword does nothing when the
           ' user list is empty.
           LoadExistingProfiles()

           ' Called directly because CheckedChanged only fires on a change, so the credential
           ' controls would otherwise not match the checkbox's initial state.
           chkConnectas_CheckedChanged(sender, New EventArgs)

           ' AndAlso short-circuits, so a form opened with no ConnectInfo is treated as a new
           ' connection without a null access.
           If Me.ConnectInfo IsNot Nothing AndAlso Me.ConnectInfo.OperationMode = Mode.Edit Then
               Call MakeEditSelection()
           End If
       End Sub

       ''' <summary>
       ''' Loads the saved user profile.
       ''' </summary>
       ''' <remarks></remarks>
       Public Sub LoadExistingProfiles()
           Dim intCount As Integer
           Dim arrProfiles As New List(Of String)
           Dim position As Integer

           intCount = 0
           Try
               Me.cboUserName.Items.Clear()

               ' Replaces any previous contents, so calling this again does not duplicate entries.
               arrProfiles = ProfileManagment.GetProfiles
               Me.cboUserName.Items.AddRange(arrProfiles.ToArray)

               'Shows the default credential selection.
               If Me.cboUserName.Items.Count > 0 Then
                   intCount = Me.cboUserName.FindStringExact(My.User.Name)
                   If intCount = -1 Then
                       Me.cboUserName.Items.Add(My.User.Name)
                   End If
               Else
                   Me.cboUserName.Items.Add(My.User.Name)
               End If

               ' Always true after the block above. Selecting the current user's index raises
               ' cboUserName_SelectedIndexChanged, which fills the password box for that account.
               If Me.cboUserName.Items.Count > 0 Then
                   position = 0
                   position = Me.cboUserName.FindStringExact(My.User.Name)
                   Me.cboUserName.SelectedIndex = position
               End If

           Catch ex As Exception
               WriteToLog(Err.Number, Err.Description, MODULE_NAME, "LoadExistingProfiles")
           End Try
       End Sub

       ''' <summary>
       ''' Loads All the domains in the network into the domain combobox
       ''' </summary>
       ''' <param name="objCombo"></param>
       ''' <remarks>Retrieves data from Windows NT Active directory</remarks>
       Public Sub LoadDomains(ByRef objCombo As ComboBox)

           Dim objDirectory As DirectoryServices.DirectoryEntry

           objDirectory = Nothing

           Try
               objCombo.Items.Clear()
               ' Index 0 holds this placeholder; the OK-button handlers and
               ' ValidateConnectionDetails compare against this exact text to detect "no domain
               ' chosen".
               objCombo.Items.Add("------SELECT A DOMAIN------")
               ' The children of the "WinNT:" root are the domains and workgroups the directory
               ' provider can see on the network.
               objDirectory = New DirectoryServices.DirectoryEntry("WinNT:")

               For Each objDomain As DirectoryServices.DirectoryEntry In objDirectory.Children

                   If Not String.IsNullOrEmpty(objDomain.Name.ToString) Then
                       objCombo.Items.Add(objDomain.Name)
                   End If

               Next

               ' Always true because of the placeholder, so the placeholder is selected and OK
               ' starts disabled in select-domain mode.
               If objCombo.Items.Count > 0 Then

                   objCombo.SelectedIndex = 0

               End If

           Catch ex As Exception
               ' If enumeration fails partway, the list keeps the placeholder and whatever domains
               ' were added before the failure.
               WriteToLog(Err.Number, Err.Description, MODULE_NAME, "LoadDomains")
           Finally
               objDirectory = Nothing
           End Try
       End Sub

       ''' <summary>
       ''' Loads the given domain controllers into the combobox
       ''' </summary>
       ''' <param name="objCombo"></param>
       ''' <param name="Dclist"></param>
       ''' <remarks></remarks>
       Public Sub LoadDomainControllers(ByRef objCombo As ComboBox, ByVal Dclist As List(Of String))
           Try
               objCombo.Items.Clear()
               ' Same placeholder pattern as LoadDomains, with the placeholder at index 0.
               objCombo.Items.Add("------SELECT A DOMAIN CONTROLLER------")

               For Each strDc As String In Dclist

                   ' Null or empty entries are skipped. A Nothing Dclist throws at the loop and is
                   ' logged, leaving only the placeholder in the list.
                   If Not String.IsNullOrEmpty(strDc) Then
                       objCombo.Items.Add(strDc)
                   End If

               Next

               If objCombo.Items.Count > 0 Then

                   objCombo.SelectedIndex = 0

               End If

           Catch ex As Exception
               WriteToLog(Err.Number, Err.Description, MODULE_NAME, "LoadDomainControllers")
           Finally

           End Try
       End Sub

       ''' <summary>
       ''' Reads all the domains availbale in the ActiveDirectory.
       ''' </summary>
       ''' <param name="sender"></param>
       ''' <param name="e"></param>
       ''' <remarks></remarks>
       Private Sub cmdRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRefresh.Click
           Try
               ' Rebuilds the domain list from scratch and resets the selection to the
               ' placeholder.
               LoadDomains(cboDomainList)
           Catch ex As Exception
               WriteToLog(Err.Number, Err.Description, MODULE_NAME, "cmdRefresh_Click")
           End Try
       End Sub

       ''' <summary>
       ''' Makes the domainlist, radio button and the refresh button enabled based on the state on specify domain radio button.
       ''' </summary>
       ''' <param name="sender"></param>
       ''' <param name="e"></param>
       ''' <remarks></remarks>
       Private Sub OptDomainName_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optSelectDomain.CheckedChanged, OptDomainName.CheckedChanged
           ' Handles both radio buttons, so toggling either one recomputes which domain input is
           ' active.
           Try
               Me.lblDomainName.Enabled = Me.OptDomainName.Checked
               Me.txtDomainName.Enabled = Me.OptDomainName.Checked

               Me.lblSelectDomainName.Enabled = Me.optSelectDomain.Checked
               Me.cboDomainList.Enabled = Me.optSelectDomain.Checked
               Me.cmdRefresh.Enabled = Me.optSelectDomain.Checked

               ' In select mode OK stays disabled while the placeholder is selected; in typed mode
               ' it is enabled, and emptiness is checked only at validation.
               If Me.optSelectDomain.Checked Then
                   If Me.cboDomainList.Items.Count > 0 Then

                       Me.cmdOK.Enabled = IIf(String.Equals(Me.cboDomainList.SelectedItem.ToString(), "------SELECT A DOMAIN------"), False, True)

                   End If

               Else
                   Me.cmdOK.Enabled = True
               End If

           Catch ex As Exception
               WriteToLog(Err.Number, Err.Description, MODULE_NAME, "OptDomainName_CheckedChanged")
           End Try
       End Sub

       ''' <summary>
       ''' Enables or disables the user credentials based on the state of Connect as CheckBox
       ''' </summary>
       ''' <param name="sender"></param>
       ''' <param name="e"></param>
       ''' <remarks></remarks>
       Private Sub chkConnectas_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkConnectas.CheckedChanged
           Try
               ' A checked box means the current logon is used, so name, password and the store
               ' option are disabled.
               Me.cboUserName.Enabled = IIf(Me.chkConnectas.Checked = True, False, True)
               Me.txtPassword.Enabled = IIf(Me.chkConnectas.Checked = True, False, True)
               Me.chkStoreApplet.Enabled = IIf(Me.chkConnectas.Checked = True, False, True)
           Catch ex As Exception
               WriteToLog(Err.Number, Err.Description, MODULE_NAME, "chkConnectas_CheckedChanged")
           End Try
       End Sub

       ''' <summary>
       ''' Validates the connection details and makes connection to the server.
       ''' </summary>
       ''' <param name="sender"></param>
       ''' <param name="e"></param>
       ''' <remarks></remarks>
       Private Sub cmkOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

           Try
               ' Nothing is started unless both domain and credential checks pass; each failing
               ' check shows its own tooltip.
               If Me.ValidateConnectionDetails Then
                   ' Passes the process name that Updater_ProcessStart matches to call
                   ' ConnectToServerWithUpdater.
                   Updater.StartProcess(Nothing, "MakeConnection", Nothing)
               End If
           Catch ex As Exception
               WriteToLog(Err.Number, Err.Description, MODULE_NAME, "cmkOK_Click")
           End Try
       End Sub

       ''' <summary>
       ''' Closes the form.
       ''' </summary>
       ''' <param name="sender"></param>
       ''' <param name="e"></param>
       ''' <remarks></remarks>
       Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
           Me.Close()
       End Sub

       ''' <summary>
       ''' Displays the password as per the profile selection in UserName Combobox.
       ''' </summary>
       ''' <param name="sender"></param>
       ''' <param name="e"></param>
       ''' <remarks></remarks>
       Private Sub cboUserName_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboUserName.SelectedIndexChanged
           Try
               Dim objProfiles As String
               Dim datarow As DataRow

               If Me.cboUserName.Items.Count > 0 Then

                   ' Cleared first so the previous account's password never stays beside a newly
                   ' selected user.
                   Me.txtPassword.Clear()

                   If Not String.IsNullOrEmpty(Me.cboUserName.Text.ToString) Then
                       objProfiles = Me.cboUserName.Text.ToString()

                       ' A saved profile's password takes priority over any temporary entry.
                       If ProfileManagment.IsProfileExists(objProfiles) Then
                           Me.txtPassword.Text = ProfileManagment.GetPasswordForProfile(Me.cboUserName.Text.ToString())
                       Else
                           ' TempProfileTable rows are found by their key, which here is a domain
                           ' name. The domain comes from ConnectInfo in edit mode, otherwise from
                           ' whichever radio is checked.
                           If TempProfileTable.Rows.Count > 0 Then
                               datarow = Nothing

                               If ConnectInfo IsNot Nothing AndAlso ConnectInfo.OperationMode = Mode.Edit Then
                                   datarow = TempProfileTable.Rows.Find(ConnectInfo.DomainName)

                               ElseIf OptDomainName.Checked Then

                                   datarow = TempProfileTable.Rows.Find(txtDomainName.Text.Trim())

                               ElseIf optSelectDomain.Checked Then

                                   datarow = TempProfileTable.Rows.Find(Me.cboDomainList.Text.Trim())

                               End If

                               If datarow IsNot Nothing Then
                                   ' Column index 2 of the matching row supplies the password.
                                   Me.txtPassword.Text = datarow(2).ToString
                               End If

                           End If
                       End If

                   End If

               End If
           Catch ex As Exception
               WriteToLog(Err.Number, Err.Description, MODULE_NAME, "cboUserName_SelectedIndexChanged")
           End Try
       End Sub

#End Region

       ''' <summary>
       ''' Validates the data entered in Select Domain combobox and user credentials based on the state of different controls.
       ''' </summary>
       ''' <returns></returns>
       ''' <remarks></remarks>
       Private Function ValidateConnectionDetails() As Boolean
           Dim blnReturn As Boolean = False
           Try
               ' Only the active domain input is checked: a trimmed empty name, e.g. "   ", fails
               ' in typed mode, and the placeholder fails in select mode.
               If Me.OptDomainName.Checked Then

                   If String.IsNullOrEmpty(Me.txtDomainName.Text.Trim().ToString) Then
                       ShowTip(StatusTip, "Enter a domain name.", txtDomainName, "SELLETO", ToolTipIcon.Info)
                       ShowTip(StatusTip, "Enter a domain name.", txtDomainName, "SELLETO", ToolTipIcon.Info)
                       Return False
                   End If

                   blnReturn = True
               ElseIf optSelectDomain.Checked Then

                   If String.Equals(Me.cboDomainList.SelectedItem.ToString(), "------SELECT A DOMAIN------", StringComparison.InvariantCultureIgnoreCase) Then
                       ShowTip(StatusTip, "Select a domain name.", cboDomainList, "SELLETO", ToolTipIcon.Info)
                       ShowTip(StatusTip, "Select a domain name.", cboDomainList, "SELLETO", ToolTipIcon.Info)
                       Return False
                   End If

                   blnReturn = True
               End If

               ' Once the domain passes, the overall result is whatever ValidateContextDetails
               ' returns.
               If ValidateContextDetails() Then
                   blnReturn = True
               Else
                   blnReturn = False
               End If

           Catch ex As Exception
               WriteToLog(Err.Number, Err.Description, MODULE_NAME, "ValidateConnectionDetails")
           End Try

           Return blnReturn
       End Function

       ''' <summary>
       ''' Validates the User name and Password based on the state of different controls.
       ''' </summary>
       ''' <returns></returns>
       ''' <remarks></remarks>
       Public Function ValidateContextDetails() As Boolean
           Dim blnReturn As Boolean = False
           Try

               ' With the current logon checked no user name or password is needed, so the result
               ' is True.
               If Not Me.chkConnectas.Checked Then

                   If String.IsNullOrEmpty(Me.cboUserName.Text.Trim().ToString) Then
                       ShowTip(StatusTip, "Enter a valid user name in domain\username format.", cboUserName, "SELLETO", ToolTipIcon.Info)
                       ShowTip(StatusTip, "Enter a valid user name in domain\username format.", cboUserName, "SELLETO", ToolTipIcon.Info)
                       Return False
                   End If

                   If IsValidAccountName(Me.cboUserName.Text.Trim().ToString) Then
                       blnReturn = True

                       If String.IsNullOrEmpty(Me.txtPassword.Text.Trim().ToString) = True Then
                           ShowTip(StatusTip, "Enter a valid password.", txtPassword, "SELLETO", ToolTipIcon.Info)
                           ShowTip(StatusTip, "Enter a valid password.", txtPassword, "SELLETO", ToolTipIcon.Info)
                           Return False
                       End If
                       blnReturn = True
                   Else
                       blnReturn = False
                       ShowTip(StatusTip, "Enter a valid user name in domain\username format.", cboUserName, "SELLETO", ToolTipIcon.Info)
                       ShowTip(StatusTip, "Enter a valid user name in domain\username format.", cboUserName, "SELLETO", ToolTipIcon.Info)
                       Return blnReturn
                   End If
               Else
                   blnReturn = True
               End If
           Catch ex As Exception
               WriteToLog(Err.Number, Err.Description, MODULE_NAME, "ValidateContextDetails")
           End Try

           Return blnReturn
       End Function

       ''' <summary>
       ''' Creates a file and saves the initial connection details.
       ''' </summary>
       ''' <param name="strFilePath"></param>
       ''' <param name="DomainName"></param>
       ''' <param name="OptionSelected"></param>
       ''' <param name="IsLogonContext"></param>
       ''' <param name="Username"></param>
       ''' <param name="IsSaveAplet"></param>
       ''' <param name="Status"></param>
       ''' <returns></returns>
       ''' <remarks></remarks>
       Private Function CheckandCreateConnectionSettings(ByVal strFilePath As String, ByVal DomainName As String, ByVal OptionSelected As Integer, ByVal IsLogonContext As Boolean, ByVal Username As String, ByVal IsSaveAplet As Boolean, ByVal Status As String) As Boolean
           Dim OBJDataSet As DataSet
           Dim blnStatus As Boolean

           OBJDataSet = New DataSet("CONNECTIONPROFILE")
           blnStatus = False

           Try

               ' An existing file is left untouched and counts as success.
               If Not System.IO.File.Exists(strFilePath) Then
                   'Dataset Written to xmlfile

                   OBJDataSet.WriteXml(strFilePath)
                   ' The written file holds an empty dataset whose root element is
                   ' CONNECTIONPROFILE; False is returned only when the write throws.
                   blnStatus = True
               Else
                   blnStatus = True


               End If

           Catch ex As Exception
               WriteToLog(Err.Number, Err.Description, MODULE_NAME, "CheckandCreateConnectionSettings")
           Finally
               OBJDataSet = Nothing
           End Try
           Return blnStatus
       End Function

       ''' <summary>
       ''' Based on the connection details of the selected profile the controls are populated.
       ''' </summary>
       ''' <remarks></remarks>
       Public Sub MakeEditSelection()
           Dim blnIsNoDC As Boolean = False
           Dim lngTemp As Integer

           Try
               If Me.ConnectInfo.OperationMode = Mode.Edit Then

                   ' SelectDomain tells whether the saved connection came from the domain list or
                   ' from a typed name.
                   If Me.ConnectInfo.SelectDomain Then

                       Me.optSelectDomain.Checked = True

                       ' FindStringExact ignores case. -1 means the saved domain is no longer
                       ' among the enumerated domains.
                       lngTemp = Me.cboDomainList.FindStringExact(Me.ConnectInfo.DomainName)
                       If lngTemp > -1 Then

                           Me.cboDomainList.SelectedIndex = lngTemp

                       Else
                           blnIsNoDC = True
                       End If
                   Else
                       ' A typed domain is shown read-only so the edited connection keeps its
                       ' domain name.
                       Me.OptDomainName.Checked = True
                       Me.txtDomainName.Text = Me.ConnectInfo.DomainName
                       Me.txtDomainName.ReadOnly = True
                   End If


                   ' When the saved domain was found, the domain controls are disabled so it
                   ' cannot be changed. When it was missing, they stay enabled so another domain
                   ' can be picked.
                   If blnIsNoDC Then
                       InvalidateEditSelection(True)
                   Else
                       InvalidateEditSelection(False)
                   End If

                   ' Connect False means explicit credentials were saved, so the user name, store
                   ' option and password are restored.
                   If Not Me.ConnectInfo.Connect Then

                       Me.chkConnectas.Checked = False

                       Me.cboUserName.Text = Me.ConnectInfo.UserName
                       Me.chkStoreApplet.Checked = Me.ConnectInfo.StoreApplet

                       ' Runs after cboUserName.Text is set, because the password lookup is keyed
                       ' by the user name shown there.
                       Call LoadEditPassword()
                   End If

               End If
           Catch ex As Exception
               WriteToLog(Err.Number, Err.Description, MODULE_NAME, "MakeEditSelection")
           End Try
       End Sub

       ''' <summary>
       ''' Adds the connection details to the grid.
       ''' </summary>
       ''' <param name="DomainName"></param>
       ''' <param name="UserName"></param>
       ''' <param name="Password"></param>
       ''' <remarks></remarks>
       Public Sub AddNewRowToGrid(ByVal DomainName As String, ByVal UserName As String, ByVal Password As String)
           Dim CountofRows As Integer = 0

           Try
               ' Rows.Add returns the index of the new row, which addresses its cells. Cells 0 to
               ' 2 hold domain, user name and password, in that order.
               CountofRows = dgPass.Rows.Add()
               dgPass.Rows(CountofRows).Cells(0).Value = DomainName
               dgPass.Rows(CountofRows).Cells(1).Value = UserName
               dgPass.Rows(CountofRows).Cells(2).Value = Password
               dgPass.Update()
           Catch ex As Exception
               WriteToLog(Err.Number, Err.Description, MODULE_NAME, "AddNewRowToGrid")
           End Try
       End Sub

       ''' <summary>
       ''' Enables or disables the OK button based on the selection in Domain List Combobox.
       ''' </summary>
       ''' <param name="sender"></param>
       ''' <param name="e"></param>
       ''' <remarks></remarks>
       Private Sub cboDomainList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDomainList.SelectedIndexChanged
           Try
               ' Same rule as OptDomainName_CheckedChanged, re-evaluated whenever the chosen
               ' domain changes.
               If Me.optSelectDomain.Checked Then
                   If Me.cboDomainList.Items.Count > 0 Then

                       Me.cmdOK.Enabled = IIf(String.Equals(Me.cboDomainList.SelectedItem.ToString(), "------SELECT A DOMAIN------"), False, True)

                   End If
               Else

                   Me.cmdOK.Enabled = True
               End If

           Catch ex As Exception
               WriteToLog(Err.Number, Err.Description, MODULE_NAME, "cboDomainList_SelectedIndexChanged")
           End Try
       End Sub

#Region "Updater's Generic Code"

       ''' <summary>
       ''' This function makes binding with the directory server selected.
       ''' If the bonding was successfull then it will check whether or not to save the user credentials locally.
       ''' If the user choose to save the credentials locally then it's stored in a file. 
       ''' </summary>
       ''' <remarks></remarks>
       Public Sub ConnectToServerWithUpdater()
           Dim strDomainName As String = String.Empty
           Dim intOptionSelected As Int32 = 0
           Dim blnIsLogonContext As Boolean = False
           Dim strUserName As String = String.Empty
           Dim blnIsSaveAplet As Boolean = False
           Dim strStatus As String = String.Empty
           Dim strPassword As String = String.Empty
           Dim blnStatus As Boolean = False
           Dim strProfileFolder As String
           Dim blnIsNoDC As Boolean

           Try

               Updater.OnProcessStatusUpdate("Initializing connection...")
               Updater.OnProcessStatusUpdate("Validating...")

               ' intOptionSelected records the input used: 1 for the domain list, 0 for a typed
               ' name.
               If Me.optSelectDomain.Checked Then
                   strDomainName = Me.cboDomainList.SelectedItem.ToString()
                   intOptionSelected = 1

               Else
                   strDomainName = Me.txtDomainName.Text.Trim
                   intOptionSelected = 0
               End If

               ' Using the current logon replaces the typed name with My.User.Name, and the
               ' password with the default network credential's password.
               If Me.chkConnectas.Checked Then
                   blnIsLogonContext = True
                   strUserName = My.User.Name
               Else
                   blnIsLogonContext = False
                   strUserName = Me.cboUserName.Text.Trim().ToString
               End If

               If Me.chkStoreApplet.Checked Then
                   blnIsSaveAplet = True
               Else
                   blnIsSaveAplet = False
               End If

               ' Stays "Not Connected" unless MakeBinding succeeds. Everything below runs only
               ' after a successful bind, so every recorded connection is saved with "Connected".
               strStatus = "Not Connected"

               If blnIsLogonContext Then
                   strPassword = System.Net.CredentialCache.DefaultNetworkCredentials.Password
               Else
                   strPassword = Me.txtPassword.Text.Trim
               End If

               Updater.OnProcessStatusUpdate("Contacting domain:" & Space(1) & strDomainName)

               ' All saving depends on this bind; on failure the method ends and the form stays
               ' open.
               If objADconnectionManager.MakeBinding(strDomainName, strUserName, strPassword, blnIsLogonContext, Updater.UpdaterUI) Then
                   strStatus = "Connected"

                   ' A profile is written when storing is requested, or when one already exists
                   ' for this user, so its saved password is replaced with the one that just
                   ' bound. In both cases the domain's TempProfileTable entry is removed.
                   If blnIsSaveAplet Then
                       ProfileManagment.AddProfile(strUserName, strPassword)
                       objADconnectionManager.RemoveEntryFromTempTable(strDomainName)
                   Else
                       'Check if user had chosen to save credentials earlier then remove the profile and update them.
                       If ProfileManagment.IsProfileExists(strUserName) Then

                           ProfileManagment.AddProfile(strUserName, strPassword)
                           objADconnectionManager.RemoveEntryFromTempTable(strDomainName)

                       End If
                   End If

                   Updater.OnProcessStatusUpdate("Saving connection details....")

                   ' The settings file lives under the ProfileSettings folder from CurrentPath.
                   ' Its creation must succeed before the connection is recorded.
                   If Me.CheckandCreateConnectionSettings(Path.Combine(CurrentPath("ProfileSettings", True), "ConnectionDetails.xml"), strDomainName, intOptionSelected, blnIsLogonContext, strUserName, blnIsSaveAplet, strStatus) Then

                       blnIsNoDC = False
                       ' The flag passed to SaveInConnectionTable is True only when editing an
                       ' existing connection.
                       If Me.ConnectInfo IsNot Nothing AndAlso Me.ConnectInfo.OperationMode = Mode.Edit Then
                           blnIsNoDC = True
                       End If

                       ' The dialog closes with DialogResult.OK only when the connection table
                       ' save succeeds; otherwise it stays open.
                       If objADconnectionManager.SaveInConnectionTable(Updater.UpdaterUI, strDomainName, intOptionSelected, blnIsLogonContext, strUserName, blnIsSaveAplet, strStatus, strPassword, blnIsNoDC) Then

                           Me.DialogResult = DialogResult.OK
                           Me.Close()

                       End If
                   End If
               End If
           Catch ex As Exception
               WriteToLog(Err.Number, Err.Description, MODULE_NAME, "ConnectToServerWithUpdater")
           End Try
       End Sub

       ''' <summary>
       ''' Makes setting for updater such as progress bar, progress message, etc
       ''' </summary>
       ''' <param name="sender"></param>
       ''' <param name="e">Process defines the method to call upon application background process start</param>
       ''' <remarks></remarks>
       Private Sub Updater_ProcessStart(ByVal sender As Object, ByVal e As Pelvera.Office.Application.UI.ProcessStartEventArgs) Handles Updater.ProcessStart
           ' A marquee bar is used because the binding gives no measurable progress.
           Updater.MarqueeStyle = True
           Updater.ShowProgressBar = True

           ' Process names other than "MakeConnection" start nothing.
           Select Case e.ProcessName
               Case "MakeConnection"
                   ConnectToServerWithUpdater()
           End Select
       End Sub

#End Region

       ''' <summary>
       ''' Lodas the password value in textbox for edit mode.
       ''' </summary>
       ''' <remarks></remarks>
       Public Sub LoadEditPassword()
           Dim datarow As DataRow
           Dim strProfile As String

           ' Same lookup order as cboUserName_SelectedIndexChanged: saved profile first, then
           ' TempProfileTable by domain. This version has no error handler, so failures surface in
           ' MakeEditSelection's catch.
           If Me.cboUserName.Items.Count > 0 Then

               Me.txtPassword.Clear()

               If Not String.IsNullOrEmpty(Me.cboUserName.Text.ToString) Then
                   strProfile = Me.cboUserName.Text.ToString()
                   If ProfileManagment.IsProfileExists(strProfile) Then
                       Me.txtPassword.Text = ProfileManagment.GetPasswordForProfile(Me.cboUserName.SelectedItem.ToString())
                   Else
                       If TempProfileTable.Rows.Count > 0 Then
                           datarow = Nothing

                           ' Assumes ConnectInfo is set; MakeEditSelection only calls this in edit
                           ' mode.
                           If Me.ConnectInfo.OperationMode = Mode.Edit Then
                               datarow = TempProfileTable.Rows.Find(Me.ConnectInfo.DomainName)
                           ElseIf OptDomainName.Checked Then
                               datarow = TempProfileTable.Rows.Find(txtDomainName.Text.Trim())
                           ElseIf optSelectDomain.Checked Then
                               datarow = TempProfileTable.Rows.Find(Me.cboDomainList.Text.Trim())
                           End If

                           If datarow IsNot Nothing Then
                               Me.txtPassword.Text = datarow(2).ToString
                           End If
                       End If
                   End If

               End If
           End If
       End Sub

       ''' <summary>
       ''' Enables or disables all the option in the form.
       ''' </summary>
       ''' <param name="isEnabled"></param>
       ''' <remarks></remarks>
       Public Sub InvalidateEditSelection(ByVal isEnabled As Boolean)
           Try
               ' Affects only the domain-selection controls; txtDomainName, the credential
               ' controls and OK keep their current state.
               Me.optSelectDomain.Enabled = isEnabled
               Me.OptDomainName.Enabled = isEnabled
               Me.cboDomainList.Enabled = isEnabled
               Me.cmdRefresh.Enabled = isEnabled
               Me.lblDomainName.Enabled = isEnabled
               Me.lblSelectDomainName.Enabled = isEnabled
           Catch ex As Exception
               WriteToLog(Err.Number, Err.Description, MODULE_NAME, "InvalidateEditSelection")
           End Try
       End Sub

       Private Sub PictureBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox2.Click
           Dim strhelppath As String
           ' The path uses the compiled-help "file::/topic" form, which hh.exe opens at that
           ' topic, with the help file resolved from the application's startup folder.
           strhelppath = Application.StartupPath & "\SELLETO7.chm::/HowdoI/Profile Manager/Profile_Manager_Settings.htm"
           System.Diagnostics.Process.Start("hh.exe", strhelppath)
       End Sub
   End Class
