Option Strict Off
Option Explicit On
''' <summary>
''' Tools > Configuration Settings, also shown at startup (InitializeEnumSettings) while
''' ShowConfigPane is "Y": whether this window is shown at startup (chkShowTip) and how domains and
''' computers are enumerated (optNetBrowser or optAD). OK stores both in tblCustomPropertySettings
''' and sets EnumerationMode.
''' </summary>
Friend Class frmConfigurationSettings
    Inherits System.Windows.Forms.Form

    Private Const MODULE_NAME As String = "SELLETO-frmConfigurationSettings"

    ''' <summary>
    ''' Tag of the settings page selected when the window opens, e.g. "enumeration".
    ''' </summary>
    Public ToSelectNodeTag As String = String.Empty

    Private Sub frmConfigurationSettings_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim strShowConfigPane As String = String.Empty
        Dim strEnumMode As String = String.Empty
        Try
            ' The stored settings are shown the way InitializeEnumSettings reads them.
            If GetConfigPaneSetting(strShowConfigPane, strEnumMode) Then
                chkShowTip.Checked = (strShowConfigPane = "Y")
            End If
            If EnumerationMode = EnumMode.NetBrowser Then optNetBrowser.Checked = True Else optAD.Checked = True
            For Each objNode As TreeNode In tvwSettings.Nodes
                If CStr(objNode.Tag) = ToSelectNodeTag Then tvwSettings.SelectedNode = objNode
            Next
            If tvwSettings.SelectedNode Is Nothing Then tvwSettings.SelectedNode = tvwSettings.Nodes(0)
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "frmConfigurationSettings_Load")
        End Try
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Try
            SetConfigPaneVisibleSetting(chkShowTip.Checked)
            SetEnumerationSetting(IIf(optNetBrowser.Checked, EnumMode.NetBrowser, EnumMode.ADSearch))
            EnumerationMode = IIf(optNetBrowser.Checked, EnumMode.NetBrowser, EnumMode.ADSearch)
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "cmdOK_Click")
        End Try
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
