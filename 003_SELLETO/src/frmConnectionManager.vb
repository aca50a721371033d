' Runs a dialog that lists saved domain connection entries in a grid and lets the user add, edit,
' delete, inspect and connect to them. Clicking OK starts a "Connect" process on a status updater,
' whose ProcessStart handler calls ConnectWithStatusUpdater. That method gets credentials from a
' saved profile, a temporary profile table or a password prompt, then binds through
' objADconnectionManager. Credentials that bind are left in the shared mGlob.ServerEnumUserName
' and ServerEnumPassword fields for other code to read, and the dialog closes with OK. Cancelling
' instead checks whether the requested domain is already connected and, if so, loads its stored
' credentials and returns Retry.
Imports SELLETO.mGlob
Imports ARKManager70
Imports Pelvera.Office.Application.UI
Imports SELLETO.mMain

Public Class frmConnectionManager
    Public Const MODULE_NAME As String = "SELLETO-frmConnectionManager"
    ''' <summary>
    ''' Domain the dialog was opened for, behind DomainToProcess. It drives the title, the initial
    ''' grid selection, whether OK is enabled and the lookup done on cancel. While it is empty,
    ''' DisableConnect returns False, so OK stays disabled.
    ''' </summary>
    Dim strDomainToProcess As String = String.Empty
    ''' <summary>
    ''' Stored and returned by EventId only; nothing else in this class reads it.
    ''' </summary>
    Private _eventid As String = String.Empty
    ''' <summary>
    ''' Declared WithEvents so that its ProcessStart event reaches statusupdater_ProcessStart. Its
    ''' UpdaterUI window is the owner for the binding and the password prompt during a connect.
    ''' </summary>
    Private WithEvents statusupdater As ProcessStatusUpdater = New ProcessStatusUpdater(False)

    Public Property EventId() As String
        Get
            Return _eventid
        End Get
        Set(ByVal value As String)
            _eventid = value
        End Set
    End Property

    Public Property DomainToProcess() As String
        Get
            Return strDomainToProcess
        End Get
        Set(ByVal value As String)
            strDomainToProcess = value
        End Set
    End Property
    ''' <summary>
    ''' Dispatches on the Tag of the clicked toolstrip item. Edit, properties and delete act only
    ''' when a row is selected, and they use SelectedRows(0), so with several rows selected only one
    ''' is acted on.
    ''' </summary>
    Private Sub ToolStrip1_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles OptionsStrip.ItemClicked
        Dim strDomainName As String
        Dim StrUserName As String

        If e.ClickedItem.Tag = "newconnection" Then
            ' The grid is handed over so the manager can add the new entry to it, and the handler
            ' stops here.
            objADconnectionManager.MakeNewConnection(dgConnectEntries)
            Exit Sub
        End If

        If e.ClickedItem.Tag = "editconnection" Then
            If dgConnectEntries.Rows.Count > 0 Then
                If dgConnectEntries.SelectedRows.Count > 0 Then
                    strDomainName = dgConnectEntries.SelectedRows(0).Cells("DomainName").Value.ToString
                    objADconnectionManager.EditExistingConnection(strDomainName, dgConnectEntries)
                End If
            End If
        ElseIf e.ClickedItem.Tag = "properties" Then
            If dgConnectEntries.Rows.Count > 0 Then
                If dgConnectEntries.SelectedRows.Count > 0 Then
                    StrUserName = dgConnectEntries.SelectedRows(0).Cells("DomainName").Value.ToString
                    objADconnectionManager.ShowConnectionProperties(dgConnectEntries.SelectedRows(0))
                End If
            End If
        ElseIf e.ClickedItem.Tag = "deleteconnection" Then
            If dgConnectEntries.Rows.Count > 0 Then
                If dgConnectEntries.SelectedRows.Count > 0 Then
                    ' The domain name is read before the row is removed, because after RemoveAt
                    ' the selection no longer points at that entry. DeleteConnectionEntry
                    ' therefore gets a grid that already lacks the row.
                    strDomainName = dgConnectEntries.SelectedRows(0).Cells("DomainName").Value.ToString
                    dgConnectEntries.Rows.RemoveAt(dgConnectEntries.SelectedRows(0).Index)
                    objADconnectionManager.DeleteConnectionEntry(strDomainName, dgConnectEntries)

                End If
            End If
        End If
    End Sub

    Private Sub CmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOK.Click
        Try
            ' The "Connect" name must match the Select Case in statusupdater_ProcessStart.
            ' Otherwise nothing connects.
            statusupdater.StartProcess(Me, "Connect", Nothing)

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "CmdOK_Click")
        End Try
    End Sub

    ''' <summary>
    ''' Two credential paths. If a saved profile exists for the row's user name, it binds with the
    ''' profile password and returns whether or not that works. Otherwise it gathers a logon-context
    ''' flag and credentials from the connection table, TempProfileTable or a prompt, then calls
    ''' ConnectToServer.
    ''' </summary>
    Public Sub ConnectWithStatusUpdater(ByVal parent As System.Windows.Forms.IWin32Window)
        Dim strDomainName As String
        Dim strPassword As String
        Dim strUserName As String
        'Checks whether the connection for is domain is made through LogonContext(true) or LogonUser(false)
        Dim boolLogonContext As Boolean = False
        Try
            ' The globals are cleared first so that credentials from an earlier domain never carry
            ' into this attempt. On a failed profile bind they stay empty.
            mGlob.ServerEnumUserName = String.Empty
            mGlob.ServerEnumPassword = String.Empty

            If dgConnectEntries.Rows.Count > 0 Then
                If dgConnectEntries.SelectedRows.Count > 0 Then
                    strDomainName = dgConnectEntries.SelectedRows(0).Cells("DomainName").Value.ToString
                    strUserName = dgConnectEntries.SelectedRows(0).Cells("UserName").Value.ToString
                    strPassword = String.Empty
                    ' Profiles are looked up by user name, not by domain.
                    If ProfileManagment.IsProfileExists(strUserName) Then
                        strPassword = ProfileManagment.GetPasswordForProfile(strUserName)

                        ' The last argument to MakeBinding is the status window, so any UI from
                        ' the bind sits over the progress display.
                        If objADconnectionManager.MakeBinding(strDomainName, strUserName, strPassword, False, Me.statusupdater.UpdaterUI) Then
                            dgConnectEntries.SelectedRows(0).Cells("ConnectionStatus").Value = "Connected"
                            dgConnectEntries.SelectedRows(0).Cells("ConnectionStatus").Style.ForeColor = Color.Green
                            mGlob.ServerEnumUserName = strUserName
                            mGlob.ServerEnumPassword = strPassword
                            objADconnectionManager.UpdateConnectionTable(strDomainName, "Connected")
                            Me.DialogResult = Windows.Forms.DialogResult.OK
                            Me.Close()
                        Else
                            dgConnectEntries.SelectedRows(0).Cells("ConnectionStatus").Value = "Not Connected"
                            dgConnectEntries.SelectedRows(0).Cells("ConnectionStatus").Style.ForeColor = Color.Red
                        End If
                        ' This return means TempProfileTable and the password prompt are never
                        ' used when a profile exists, even if the bind failed.
                        Return
                    End If
                    ' Gives the connection-table lookup the logon-context flag for this domain. A
                    ' TempProfileTable row below can still turn it on.
                    objADconnectionManager.FindLogonContextFromConnectionTable(strDomainName, boolLogonContext)

                    ' Default user is the grid's UserName. A TempProfileTable row found below
                    ' replaces both user and password.
                    mGlob.ServerEnumUserName = strUserName
                    'If the domain is already prompted for a different user and connected
                    If Not mMain.TempProfileTable Is Nothing Then
                        If mMain.TempProfileTable.Rows.Count > 0 Then
                            Dim Dr As DataRow
                            ' Rows.Find needs a primary key on TempProfileTable, and the domain
                            ' name is the key value. Columns 1, 2 and 3 hold user, password and
                            ' the logon-context flag as text. Example: a row (corp, admin, pw,
                            ' "true") sets user admin and password pw, and because the match
                            ' ignores case it turns logon context on.
                            Dr = mMain.TempProfileTable.Rows.Find(strDomainName)
                            If Not Dr Is Nothing Then
                                mGlob.ServerEnumUserName = Dr(1).ToString
                                mGlob.ServerEnumPassword = Dr(2).ToString
                                ' A temp row can only switch logon context on; it never clears a
                                ' True from the connection table.
                                If String.Equals(Dr(3).ToString, "TRUE", StringComparison.InvariantCultureIgnoreCase) Then
                                    boolLogonContext = True
                                End If
                            End If
                        End If
                    End If
                    If Not boolLogonContext Then
                        ' The prompt appears only when no password came from the temp table. If it
                        ' is cancelled the password stays empty, the check at the bind step skips
                        ' connecting, and the dialog stays open with the row status unchanged.
                        If String.IsNullOrEmpty(mGlob.ServerEnumPassword) Then
                            Dim frmPwdConnect As New frmPasswordConnect(strDomainName, strUserName)
                            If frmPwdConnect.ShowDialog(Me.statusupdater.UpdaterUI) = Windows.Forms.DialogResult.OK Then
                                mGlob.ServerEnumUserName = strUserName
                                ' The user name goes back to the grid's value. This only matters
                                ' when a temp row supplied a user but no password.
                                mGlob.ServerEnumPassword = frmPwdConnect.txtPassword.Text.Trim
                            End If
                        End If
                    End If
                    'If every thing is ok then make binding

                    If Not boolLogonContext Then
                        ' With logon context on, ConnectToServer runs without any credential
                        ' check. Otherwise both user name and password must be non-empty.
                        If Not String.IsNullOrEmpty(mGlob.ServerEnumUserName) AndAlso Not String.IsNullOrEmpty(mGlob.ServerEnumPassword) Then
                            ' The logon-context flag is passed as ConnectToServer's IsLocal
                            ' argument.
                            ConnectToServer(strDomainName, boolLogonContext, parent)
                        End If
                    Else
                        ConnectToServer(strDomainName, boolLogonContext, parent)
                    End If
                End If
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "ConnectWithStatusUpdater")
        End Try
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' IsProcessedConnection may set DialogResult to Retry before Close runs, so the caller can
        ' tell an already-connected domain from a plain cancel.
        IsProcessedConnection()
        Me.Close()
    End Sub

    Private Sub frmConnectionManager_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Try
            ' This runs on every activation, not just the first. The requested domain is selected
            ' again whenever the dialog regains focus, even if the user had picked another row.
            objADconnectionManager.SelectDomainInGrid(dgConnectEntries, Me.DomainToProcess)
            InvalidateEditItems()
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "frmConnectionManager_Activated")
        End Try
    End Sub

    Private Sub frmConnectionManager_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Checks whether the connection for is domain is made through LogonContext(true) or LogonUser(false)

        Dim dwMilliSeconds As Long = 0
        Dim boolLogonContext As Boolean = False

        Try
            ' For a domain "corp" the title reads: Connection credentials for 'corp'.
            Me.Text = "Connection credentials for" & Space(1) & "'" & Me.DomainToProcess & "'"
            ' Loading has to come before SelectDomainInGrid, since the selection searches the grid
            ' rows that this call fills.
            objADconnectionManager.LoadExistingConnection(dgConnectEntries)
            objADconnectionManager.SelectDomainInGrid(dgConnectEntries, Me.DomainToProcess)
            InvalidateEditItems()
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "frmConnectionManager_Load")
        End Try

    End Sub

    ''' <summary>
    ''' Reads the XML profile file into a DataSet and filters the "Profile Details" table with the
    ''' [Domain Name] filter. It shows the first matching row in a properties dialog. A missing file
    ''' or an empty DataSet shows nothing, and any exception goes to the log.
    ''' </summary>
    Public Sub DisplayConnectionProperty(ByVal strFilePath As String, ByVal strDomainName As String)
        Dim dstable As New DataSet("CONNECTIONPROFILE")
        Try
            If Not System.IO.File.Exists(strFilePath) Then Exit Sub


            dstable.ReadXml(strFilePath)
            If dstable.Tables.Count <= 0 Then Exit Sub

            Dim arRows() As DataRow
            ' The filter compares [Domain Name] with whatever Quotes returns for the domain.
            arRows = dstable.Tables("Profile Details").Select("[Domain Name]=" & Quotes(strDomainName))

            ' Releasing the DataSet reference leaves arRows usable, since the array still holds
            ' the row objects.
            dstable = Nothing

            For Each drow As DataRow In arRows
                Dim dicProperty As New System.Collections.Generic.Dictionary(Of String, String)

                ' Columns 0, 3, 4 and 5 are the ones shown, under these labels. The other columns
                ' are not displayed.
                dicProperty.Add("Domain Name", drow(0).ToString)
                dicProperty.Add("User Name", drow(3).ToString)
                dicProperty.Add("Is Credential Saved", drow(4).ToString)
                dicProperty.Add("Connection Status", drow(5).ToString)

                Dim frmProperty As New frmConnectionProperties
                frmProperty.SetDataSource(dicProperty)
                frmProperty.ShowDialog()
                frmProperty = Nothing
                ' Only the first match is shown, even if the file has several rows for the domain.
                Exit For
            Next

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "DisplayConnectionProperty")
        End Try
    End Sub

    Private Sub statusupdater_ProcessStart(ByVal sender As System.Object, ByVal e As Pelvera.Office.Application.UI.ProcessStartEventArgs) Handles statusupdater.ProcessStart
        Dim strArkAction As String
        statusupdater.MarqueeStyle = True ' set progressbar as a moving ball or remove if u want it in default style
        ' The initial status text is set before the connect runs, so it shows while the bind is in
        ' progress.
        Me.statusupdater.OnProcessStatusUpdate("Connecting.....") 'Initial status
        strArkAction = e.ProcessName
        ' Only "Connect" is handled. Any other process name does nothing.
        Select Case strArkAction
            Case "Connect" 'Do the Ark process
                Call ConnectWithStatusUpdater(Me.statusupdater.UpdaterUI)

        End Select
    End Sub
    Public Sub New()
        ' This call is required by the Windows Form Designer.

        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Returns True only when DomainToProcess is set and the selected row's DomainName equals it,
    ''' ignoring case. If the selected row's DomainName is Nothing and the grid has one row, that
    ''' row is compared instead. Example: DomainToProcess "Corp" with "CORP" selected gives True.
    ''' InValidateConnectionButton enables OK on True, so OK can connect only the requested domain.
    ''' </summary>
    Public Function DisableConnect() As Boolean

        Dim strConnectionStatus As String = String.Empty
        ' Sets the function's default result to False. An exception or any failed check returns
        ' this value.
        DisableConnect = False
        Try
            If Not String.IsNullOrEmpty(Me.DomainToProcess) Then
                If dgConnectEntries.Rows.Count > 0 Then
                    If dgConnectEntries.SelectedRows.Count > 0 Then
                        If dgConnectEntries.SelectedRows(0).Cells("DomainName").Value IsNot Nothing Then
                            strConnectionStatus = dgConnectEntries.SelectedRows(0).Cells("DomainName").Value.ToString
                            If Not String.IsNullOrEmpty(strConnectionStatus) Then
                                If String.Equals(Me.DomainToProcess, strConnectionStatus, StringComparison.InvariantCultureIgnoreCase) Then
                                    Return True
                                End If
                            End If
                        Else
                            ' Reached only when the selected row's DomainName is Nothing.
                            If dgConnectEntries.Rows.Count = 1 Then
                                If dgConnectEntries.Rows(0).Cells("DomainName").Value IsNot Nothing Then
                                    strConnectionStatus = dgConnectEntries.Rows(0).Cells("DomainName").Value.ToString
                                    If Not String.IsNullOrEmpty(strConnectionStatus) Then
                                        If String.Equals(Me.DomainToProcess, strConnectionStatus, StringComparison.InvariantCultureIgnoreCase) Then
                                            Return True
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "DisableConnect")
        End Try


    End Function

    ''' <summary>
    ''' Binds with the global credentials, passing IsLocal and the owner window. On success it
    ''' records the credentials and flag with SaveInTempTable, marks the domain connected and closes
    ''' with OK. It needs a selected row. On failure it marks the row red and leaves the dialog
    ''' open.
    ''' </summary>
    Public Sub ConnectToServer(ByVal strDomainName As String, ByVal IsLocal As Boolean, ByVal parent As System.Windows.Forms.IWin32Window)
        Try
            If objADconnectionManager.MakeBinding(strDomainName, mGlob.ServerEnumUserName, mGlob.ServerEnumPassword, IsLocal, parent) = True Then

                dgConnectEntries.SelectedRows(0).Cells("ConnectionStatus").Value = "Connected"
                dgConnectEntries.SelectedRows(0).Cells("ConnectionStatus").Style.ForeColor = Color.Green
                ' This saved entry is what ConnectWithStatusUpdater later finds through
                ' TempProfileTable, so a second connect to the same domain needs no prompt.
                objADconnectionManager.SaveInTempTable(strDomainName, mGlob.ServerEnumUserName, mGlob.ServerEnumPassword, IsLocal)
                objADconnectionManager.UpdateConnectionTable(strDomainName, "Connected")
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            Else
                dgConnectEntries.SelectedRows(0).Cells("ConnectionStatus").Value = "Not Connected"
                dgConnectEntries.SelectedRows(0).Cells("ConnectionStatus").Style.ForeColor = Color.Red
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "ConnectToServer")
        End Try
    End Sub

    Public Sub InValidateConnectionButton()
        Try
            ' OK is enabled exactly when DisableConnect returns True.
            If DisableConnect() Then
                CmdOK.Enabled = True
            Else
                CmdOK.Enabled = False
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "InValidateConnectionButton")

        End Try
    End Sub

    Public Sub InvalidateEditItems()
        Try
            ' Edit and delete depend only on the grid having rows, not on a selection. The click
            ' handler still checks the selection before acting.
            If dgConnectEntries.Rows.Count > 0 Then
                EditConnection.Enabled = True
                DeleteConnection.Enabled = True
            Else
                EditConnection.Enabled = False
                DeleteConnection.Enabled = False
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "InvalidateEditItems")
        End Try
    End Sub

    Private Sub dgConnectEntries_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles dgConnectEntries.Paint
        ' Recomputing on every repaint makes the buttons follow selection and row changes without
        ' separate grid event handlers.
        InValidateConnectionButton()
        InvalidateEditItems()
    End Sub

    ''' <summary>
    ''' Searches every cell of every row for a value equal to the DomainToProcess parameter, which
    ''' shadows the property. It selects the row index held in dwMilliSeconds. boolLogonContext
    ''' serves as the found flag here, not a logon setting.
    ''' </summary>
    Public Sub GetSelectDomainStatus(ByVal dgConnectEntries As DataGridView, ByVal DomainToProcess As String)

        Dim dwMilliSeconds As Long = 0
        Dim boolLogonContext As Boolean = False

        Dim i As Integer
        Try
            Dim j As DataGridViewCell
            If dgConnectEntries.Rows.Count > 0 Then
                If Not String.IsNullOrEmpty(DomainToProcess) Then

                    For i = 0 To dgConnectEntries.Rows.Count - 1
                        For Each j In dgConnectEntries.Rows(i).Cells
                            If j.Value = DomainToProcess Then
                                dwMilliSeconds = i
                                boolLogonContext = True
                                Exit For
                            End If
                            ' Once a match is found, this stops the scan of each later row.
                            If boolLogonContext Then Exit For
                        Next
                    Next
                End If
                ' If the domain is empty or no cell matched, the index is still 0, so row 0 is
                ' selected.
                dgConnectEntries.Rows(dwMilliSeconds).Selected = True

            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "SelectDomainInGrid")
        End Try
    End Sub

    '********ARKMAN Connect*****************
    Public Sub ConnectForClose()
        ' Same credential flow as ConnectWithStatusUpdater. The difference is that ConnectToServer
        ' gets Me.Parent as the owner instead of the status window. The profile bind and the
        ' password prompt still use the status updater's window.
        Dim strDomainName As String
        Dim strPassword As String
        Dim strUserName As String
        'Checks whether the connection for is domain is made through LogonContext(true) or LogonUser(false)
        Dim boolLogonContext As Boolean = False
        Try
            mGlob.ServerEnumUserName = String.Empty
            mGlob.ServerEnumPassword = String.Empty

            If dgConnectEntries.Rows.Count > 0 Then
                If dgConnectEntries.SelectedRows.Count > 0 Then
                    strDomainName = dgConnectEntries.SelectedRows(0).Cells("DomainName").Value.ToString
                    strUserName = dgConnectEntries.SelectedRows(0).Cells("UserName").Value.ToString
                    strPassword = String.Empty
                    ' A matching profile ends the method after this block, win or lose, as in the
                    ' status-updater flow.
                    If ProfileManagment.IsProfileExists(strUserName) Then
                        strPassword = ProfileManagment.GetPasswordForProfile(strUserName)

                        If objADconnectionManager.MakeBinding(strDomainName, strUserName, strPassword, False, Me.statusupdater.UpdaterUI) Then
                            dgConnectEntries.SelectedRows(0).Cells("ConnectionStatus").Value = "Connected"
                            dgConnectEntries.SelectedRows(0).Cells("ConnectionStatus").Style.ForeColor = Color.Green
                            mGlob.ServerEnumUserName = strUserName
                            mGlob.ServerEnumPassword = strPassword
                            objADconnectionManager.UpdateConnectionTable(strDomainName, "Connected")
                            Me.DialogResult = Windows.Forms.DialogResult.OK
                            Me.Close()
                        Else
                            dgConnectEntries.SelectedRows(0).Cells("ConnectionStatus").Value = "Not Connected"
                            dgConnectEntries.SelectedRows(0).Cells("ConnectionStatus").Style.ForeColor = Color.Red
                        End If
                        Return
                    End If
                    objADconnectionManager.FindLogonContextFromConnectionTable(strDomainName, boolLogonContext)

                    mGlob.ServerEnumUserName = strUserName


                    ' As in the status-updater flow, a TempProfileTable row replaces the user and
                    ' password and can switch logon context on.
                    If Not mMain.TempProfileTable Is Nothing Then
                        If mMain.TempProfileTable.Rows.Count > 0 Then
                            Dim Dr As DataRow
                            Dr = mMain.TempProfileTable.Rows.Find(strDomainName)
                            If Not Dr Is Nothing Then
                                mGlob.ServerEnumUserName = Dr(1).ToString
                                mGlob.ServerEnumPassword = Dr(2).ToString
                                If String.Equals(Dr(3).ToString, "TRUE", StringComparison.InvariantCultureIgnoreCase) Then
                                    boolLogonContext = True
                                End If
                            End If
                        End If
                    End If

                    If Not boolLogonContext Then
                        If String.IsNullOrEmpty(mGlob.ServerEnumPassword) Then
                            Dim frmPwdConnect As New frmPasswordConnect(strDomainName, strUserName)
                            If frmPwdConnect.ShowDialog(Me.statusupdater.UpdaterUI) = Windows.Forms.DialogResult.OK Then
                                mGlob.ServerEnumUserName = strUserName
                                mGlob.ServerEnumPassword = frmPwdConnect.txtPassword.Text.Trim
                            End If
                        End If
                    End If
                    ' Without logon context, both credentials must be non-empty before connecting.
                    If Not boolLogonContext Then
                        If Not String.IsNullOrEmpty(mGlob.ServerEnumUserName) AndAlso Not String.IsNullOrEmpty(mGlob.ServerEnumPassword) Then
                            ConnectToServer(strDomainName, boolLogonContext, Me.Parent)
                        End If
                    Else
                        ConnectToServer(strDomainName, boolLogonContext, Me.Parent)
                    End If
                End If
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "ConnectWithStatusUpdater")
        End Try
    End Sub
    '*****************

    '********Arkupdate ***************
    Public Sub IsProcessedConnection()
        ' If the manager reports the dialog's domain as already connected, its stored credentials
        ' go into the globals and DialogResult becomes Retry. strUserName and strPassword start
        ' empty and are passed to the manager lookups, and whatever they hold afterward is copied
        ' into the globals.
        Dim strPassword As String
        Dim strUserName As String = String.Empty
        strPassword = String.Empty
        Try
            ' This uses the field directly, and the field is the same value as DomainToProcess.
            ' With no domain set, nothing changes and the cancel closes normally.
            If Not String.IsNullOrEmpty(strDomainToProcess) Then
                If objADconnectionManager.IsDomainConnected(strDomainToProcess, strUserName) Then
                    ' Cleared before the lookup so that credentials from an earlier connect do not
                    ' remain if the lookup returns nothing.
                    mGlob.ServerEnumUserName = String.Empty
                    mGlob.ServerEnumPassword = String.Empty
                    objADconnectionManager.FindCredentailsOfConnectionManager(strDomainToProcess, strUserName, strPassword)

                    mGlob.ServerEnumUserName = strUserName
                    mGlob.ServerEnumPassword = strPassword
                    Me.DialogResult = Windows.Forms.DialogResult.Retry
                End If
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "IsProcessedConnection")
        End Try

    End Sub
    
End Class
