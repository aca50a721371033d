Option Strict Off
Option Explicit On
''' <summary>
''' Adds a user or group account to the account list of frmCriteria (gAcctNamesTree). The node
''' key is the lower-cased "domain\account", its text "domain\account" and its tag the account's
''' type code: "D" (domain) or "S" (server), then "U" (user), "L" (local group) or "G" (global
''' group), as the reports read it.
''' </summary>
Friend Class frmGroupInfo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The account tree the new account is added to. Set before ShowDialog.
    ''' </summary>
    Public gAcctNamesTree As System.Windows.Forms.TreeView

    Private Sub cmdAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAdd.Click
        Dim sKey As String
        Dim sAcctType As String
        Dim oNode As System.Windows.Forms.TreeNode

        If Len(Trim(txtDomName.Text)) = 0 Or Len(Trim(txtAcctName.Text)) = 0 Then
            MsgBox(IIf(optDom0.Checked, "Domain", "Server") & " and account name cannot be empty", MsgBoxStyle.Exclamation, "SELLETO")
            Exit Sub
        End If
        ' Domain and account are joined with "\" to form the key, so neither may hold one.
        If InStr(Trim(txtDomName.Text), "\") <> 0 Or InStr(Trim(txtAcctName.Text), "\") <> 0 Then
            MsgBox("Invalid '\' character in the name", MsgBoxStyle.Exclamation, "SELLETO")
            Exit Sub
        End If
        sKey = Trim(txtDomName.Text) & "\" & Trim(txtAcctName.Text)
        If gAcctNamesTree.Nodes.ContainsKey(LCase(sKey)) Then
            MsgBox("The account is already in the list.", MsgBoxStyle.Information, "SELLETO")
            Exit Sub
        End If
        sAcctType = IIf(optDom0.Checked, "D", "S") & IIf(optAcctType2.Checked, "U", IIf(optAcctType1.Checked, "L", "G"))
        oNode = gAcctNamesTree.Nodes.Add(LCase(sKey), sKey)
        oNode.Tag = sAcctType
        oNode.Checked = True
        gAcctNamesTree.SelectedNode = oNode
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
