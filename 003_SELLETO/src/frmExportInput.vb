' Collects a file name, destination folder and export format, then runs the export through the
' shared data handler. On load the form proposes a name from the handler's current resource or the
' active MDI child's display type, fills a default location and preselects HTML. On OK it
' validates the name, stores name and format on the handler, creates a timestamped folder under
' the location, and calls OpenExport, Export and CloseExport in that order before reporting and
' closing. The Browse button and F4 in the location box both fill the location from ActivateDlg.
Imports Microsoft.VisualBasic.Compatibility

Friend Class frmExportInput
	Inherits System.Windows.Forms.Form
	
	Private Sub CmdBrowse_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdBrowse.Click
        ' Any error while opening the dialog is ignored, so the location text is left as it was.
        On Error Resume Next
        Dim lngHwnd As Integer
        Dim StrFileName As String
        lngHwnd = Handle.ToInt32
        StrFileName = ActivateDlg(lngHwnd)
		' An empty result leaves the current location in place.
		If StrFileName <> "" Then
			TxtLocTo.Text = StrFileName
		End If
	End Sub
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdCancel.Click
		Me.Close()
	End Sub
	
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdOk.Click
		Dim Str_Message As String
        Dim StrName As String
        Dim ExportResult As Boolean

        'To check for the validity of the filename entered by the user

        If txtFileName.Enabled = True Then

            ' The name is only checked while the box is enabled, but the trimmed text is stored on
            ' the handler either way.
            StrName = Trim(txtFileName.Text)
            If Not IsValidFileName(StrName) Then
                Str_Message = "\ / : * ? "" < > |"
                MsgBox("A filename cannot contain any of the following characters:" & vbCrLf & Str_Message, MsgBoxStyle.Information, "SELLETO")
                Exit Sub
            End If
        End If

        GObj_DataHandler.Gstr_FileName = Trim(txtFileName.Text)

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        ' HTML is the fallback when none of CSV, MDB or XML is checked.
        If OptCSV.Checked = True Then
            GObj_DataHandler.Gstr_ExportFormat = "CSV"
        ElseIf OptMDB.Checked = True Then
            GObj_DataHandler.Gstr_ExportFormat = "MDB"
        ElseIf OptXML.Checked = True Then
            GObj_DataHandler.Gstr_ExportFormat = "XML"
        Else
            GObj_DataHandler.Gstr_ExportFormat = "HTML"
        End If


        ' Colons in the time are replaced with dots because they are not allowed in folder names;
        ' location C:\Out at 10:05:30 on 3 March 2024 gives C:\Out\EXP (03-03-2024 10.05.30).
        GObj_DataHandler.Gstr_ExportPath = TxtLocTo.Text & "\EXP (" & VB6.Format(Today, "dd-mm-yyyy") & " " & Replace((CStr(TimeOfDay)), ":", ".") & ")"

        ' Outside Reports, the active child is late-bound, so it must expose tvwEnterprise for
        ' SetDomain_Host to receive it.
        If GObj_DataHandler.gstr_resource <> "Reports" And Not mdiARK.ActiveMdiChild Is Nothing Then

            Dim FrmTemp As Object
            FrmTemp = mdiARK.ActiveMdiChild
            SetDomain_Host(FrmTemp.tvwEnterprise, GObj_DataHandler.gstr_resource)

        End If

        ' The folder is created before the handler's export calls so the timestamped path exists
        ' when they run.
        MkDir(GObj_DataHandler.Gstr_ExportPath)
        GObj_DataHandler.OpenExport()
        ExportResult = GObj_DataHandler.Export(True)
        GObj_DataHandler.CloseExport()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default


        ' Only Export's return value decides which message is shown.
        If ExportResult = True Then
            MsgBox("Report exported successfully", MsgBoxStyle.Information, "SELLETO")
        Else
            MsgBox("Unable to export", MsgBoxStyle.Exclamation, "SELLETO")
        End If
        Me.Close()

    End Sub

    Private Sub frmExportInput_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim Str_Resource As String
        Dim DisplayType As String
        Str_Resource = ""
        DisplayType = ""
        ' This placeholder is always overwritten below; if no branch sets a resource name, such as
        ' Registrys with no active child, the box ends up empty and OK is disabled.
        Me.txtFileName.Text = "Untitled"

        If GObj_DataHandler.gstr_resource <> "Reports" And Not mdiARK.ActiveMdiChild Is Nothing Then

            Dim FrmTemp As Object
            FrmTemp = mdiARK.ActiveMdiChild
            SetDomain_Host(FrmTemp.tvwEnterprise, GObj_DataHandler.gstr_resource)

        End If

        If GObj_DataHandler.gstr_resource <> "Registrys" And GObj_DataHandler.gstr_resource <> "Reports" Then

            Str_Resource = GObj_DataHandler.DisplayTab

        ElseIf GObj_DataHandler.gstr_resource = "Reports" Then

            Str_Resource = GObj_DataHandler.GStr_Tab

        ElseIf GObj_DataHandler.gstr_resource = "Registrys" Then

            If mdiARK.ActiveMdiChild Is Nothing = False Then

                DisplayType = CObj(mdiARK.ActiveMdiChild).DisplayType
                ' The "aperm" type maps to Allowed, any other non-"value" type to Denied, and
                ' "value" keeps its own case, giving "Registry-value".
                If LCase(DisplayType) <> "value" Then
                    If LCase(DisplayType) = "aperm" Then
                        Str_Resource = "Registry-Allowed Permissions"
                    Else
                        Str_Resource = "Registry-Denied Permissions"
                    End If
                Else
                    Str_Resource = "Registry-" & DisplayType
                End If

            End If

        End If

        Me.txtFileName.Text = Str_Resource
        Me.TxtLocTo.Text = CurrentPath("Export", True)
        Me.OptHTML.Checked = True

    End Sub
	
	Private Sub txtFileName_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFileName.TextChanged
		' OK is enabled only for a non-blank trimmed name, so a name of spaces alone cannot be
		' submitted.
		CmdOk.Enabled = (Len(Trim(txtFileName.Text)) > 0)
	End Sub
	
	Private Sub txtFileName_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFileName.Enter
		' Selecting all text on entry lets typing replace the suggested name.
		txtFileName.SelectionStart = 0
		txtFileName.SelectionLength = Len(txtFileName.Text)
	End Sub
	
	Private Sub TxtLocTo_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles TxtLocTo.KeyDown
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		' F4 reuses the Browse handler, so both paths fill the location the same way.
		If KeyCode = System.Windows.Forms.Keys.F4 Then
			CmdBrowse_Click(CmdBrowse, New System.EventArgs())
		End If
	End Sub
End Class
