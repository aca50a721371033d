Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Friend Class frmAppEvalDomainSelection
    Inherits System.Windows.Forms.Form
    Private mobjDomainSelInfo As DomainSelectionInfo

    ' Description   : Processing on the domain selection form.

    Private Const MODULE_NAME As String = "SELLETO-frmAppEvalDomainSelection"
    Private Const INVALID_ITEM As Short = -1
    Private Const SELECT_DOMAIN_ITEM As String = "---Select a domain---"
    Private Const NO_DOMAIN_FOUND As String = "---No domain found---"
    Private Const DESC_DOMAIN_SELECTION As String = "This evaluation version of SELLETO generates reports for a single domain only. Select a domain from the drop-down list for evaluating the application."

    Private mblnFormActivated As Boolean

    ''' <summary>
    ''' Assigned late-bound, so the value must be a DomainSelectionInfo or Nothing. Handlers skip
    ''' their updates when it is Nothing.
    ''' </summary>
    Public WriteOnly Property DomainSelectionObject() As Object
        Set(ByVal value As Object)
            mobjDomainSelInfo = value
        End Set
    End Property

    Private Sub cboDomain_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboDomain.SelectedIndexChanged

        ' DESCRIPTION   : Enables or disables the OK button based on the domain selection.

        EnableOKButton()

    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click

        ' DESCRIPTION   : Closes the form without any action if user clicks on Cancel.
        ' RETURNS       : None.

        If Not mobjDomainSelInfo Is Nothing Then
            mobjDomainSelInfo.IsDialogCanceled = True
        End If

        ' ControlBox is off, so Cancel (or Esc) is the only way out without choosing. The flag is
        ' set before closing so the caller can see the cancel.
        Me.Close()
        Application.Exit()

    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

        ' DESCRIPTION   : Selects the selected domain.
        ' PARAMETERS    : None
        ' RETURNS       : None

        Dim varData As String
        Dim strDomainName As String

        ' Domain rows carry item data 0 and the placeholder row carries INVALID_ITEM, so only a
        ' real domain name gets past this check.
        If Microsoft.VisualBasic.Compatibility.VB6.GetItemData(cboDomain, cboDomain.SelectedIndex) <> 0 Then
            Exit Sub
        End If

        ' Select the domain for the first time.
        ' Once selected, the domain cannot be changed.
        If giAppEvaluationDomainCount >= 1 Then
            Exit Sub
        End If

        strDomainName = Trim(cboDomain.Text)
        If ISEmpty(strDomainName) Then
            Exit Sub
        End If

        ' If selected domain is not part of the evaluation domain list
        ' and user selects the new domain, add the new domain name
        ' on the list.
        If Not LookupEvaluationDomainList(strDomainName, gvarAppEvaluationDomainList) Then
            varData = "This evaluation version of SELLETO generates reports for a single domain only. " & _
                "The domain you select now will be the only domain used by this application for evaluation purposes." & _
                vbCrLf & vbCrLf & "Do you wish to select " & Quotes(strDomainName) & " domain for evaluating SELLETO?"
            ' DefaultButton2 makes No the default, so pressing Enter does not lock in a domain.
            If MsgBox(varData, MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "SELLETO") = MsgBoxResult.Yes Then
                If Not mobjDomainSelInfo Is Nothing Then
                    ' The name is saved first. The in-memory list and the caller's object are
                    ' updated only if the save succeeds. On failure the form stays open.
                    If SaveEvaluationDomainName(strDomainName) Then
                        UpdateAppEvalDomainList(gvarAppEvaluationDomainList, strDomainName)
                        mobjDomainSelInfo.DomainName = strDomainName
                        mobjDomainSelInfo.IsDialogCanceled = False
                        Me.Close()
                    Else
                        MsgBox("An error occurred saving your settings.", MsgBoxStyle.Exclamation, "SELLETO")
                    End If
                End If
            End If
        End If

    End Sub

    Private Sub cmdRefreshDomains_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRefreshDomains.Click

        ' DESCRIPTION   : It is used to find out available domains which is stored in ARKMain database.
        ' PARAMETERS      : None.
        ' RETURNS       : None.

        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        ' GetDomainList rewrites the domain table before LoadAllDomains reads it back, so this
        ' order matters.
        LockWindowUpdate(Me.Handle.ToInt32())

        ' Get all the domains into the ARKMain database.
        GetDomainList(CurrentPath("ARKMain.lst", True), True)

        ' Load the available domains from ARKMain database.
        LoadAllDomains(CurrentPath("ARKMain.lst", True))

        LockWindowUpdate(0)
        Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub frmAppEvalDomainSelection_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated

        ' DESCRIPTION   : Enables OK button if a valid domain is selected.

        On Error GoTo ErrLabel

        ' Activated fires each time the form regains focus, such as after a message box closes.
        ' The flag limits the automatic load to the first activation, so the list is not rebuilt
        ' and the user's pick is not reset to the placeholder.
        If Not mblnFormActivated Then
            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            mblnFormActivated = True
            Me.Refresh()
            LockWindowUpdate(Me.Handle.ToInt32())

            ' Load all available domain(s) from ARKMain database.
            LoadAllDomains(CurrentPath("ARKMain.lst", True))
        End If

CleanupAndExit:

        ' Reached on both the normal and the error path, so the window lock and wait cursor are
        ' always released.
        LockWindowUpdate(0)
        Cursor.Current = System.Windows.Forms.Cursors.Default

        EnableOKButton()

        Exit Sub

ErrLabel:
        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "frmAppEvalDomainSelectionForm_Activate")
        Resume CleanupAndExit

    End Sub

    Private Sub frmAppEvalDomainSelection_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' DESCRIPTION   : Initializes the form.
        ' RETURNS       : None.
        lblBanner.Text = DESC_DOMAIN_SELECTION

        cboDomain.Items.Clear()
        ' Cleared so the first activation loads the list.
        mblnFormActivated = False
    End Sub

    Private Sub LoadAllDomains(ByVal strDatabasePathName As String)

        ' FUNCTION      : LoadAllDomains()
        ' DESCRIPTION   : Loads all available domains into the combo box
        '               from the ARKMain database.
        ' RETURNS       : None.
        On Error GoTo ErrLabel

        Dim lngInsertedIndex As Integer
        Dim objConn As Object
        Dim objRS As Object

        objConn = Nothing
        objRS = Nothing

        objConn = CreateObject("ADODB.Connection")
        If Not OpenConnection(objConn, CurrentPath("ARKMain.lst", True)) Then
            GoTo CleanupAndExit
        End If

        objRS = CreateObject("ADODB.Recordset")
        If Not OpenRecordSet(objRS, "SELECT * FROM [tblDomains]", objConn, _
            CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) Then
            GoTo CleanupAndExit
        End If

        cboDomain.Items.Clear()

        ' Add the "Select Domain" item as the first item.
        If Not objRS.EOF Then
            ' The first row is always a placeholder. NO_DOMAIN_FOUND replaces it when tblDomains
            ' has no rows.
            cboDomain.Items.Add(New VB6.ListBoxItem(SELECT_DOMAIN_ITEM, INVALID_ITEM))
        Else
            cboDomain.Items.Add(New VB6.ListBoxItem(NO_DOMAIN_FOUND, INVALID_ITEM))
        End If

        While Not objRS.EOF
            lngInsertedIndex = cboDomain.Items.Add(objRS.Fields("Domain Name").Value)
            ' Item data 0 marks a selectable domain, unlike INVALID_ITEM (-1) on the placeholder.
            Microsoft.VisualBasic.Compatibility.VB6.SetItemData(cboDomain, lngInsertedIndex, 0)
            objRS.MoveNext()
        End While

CleanupAndExit:

        ' Runs on every path, including failed opens and errors. Selecting index 0 picks the
        ' placeholder row, so OK stays disabled until the user chooses a domain.
        If cboDomain.Items.Count Then
            cboDomain.SelectedIndex = 0
        End If

        Call CloseRecordset(objRS, True)
        Call CloseConnection(objConn)
        Exit Sub

ErrLabel:
        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "LoadAllDomains")
        Resume CleanupAndExit

    End Sub

    Private Sub EnableOKButton()

        ' FUNCTION      : EnableOKButton
        ' DESCRIPTION   : Enables or disables the OK button based on the
        '               domain selection.
        ' PARAMETERS    : None.
        ' RETURNS       : None.

        Dim blnEnable As Boolean

        If cboDomain.Items.Count Then
            If Microsoft.VisualBasic.Compatibility.VB6.GetItemData(cboDomain, cboDomain.SelectedIndex) <> INVALID_ITEM Then
                blnEnable = True
            End If
        End If

        cmdOK.Enabled = blnEnable

    End Sub
End Class
