''' <summary>
''' The export dialog: the user picks a format, a folder and a file name, and OK exports the
''' loaded report through Main.Export. The dialog stays open when the export fails.
''' </summary>
Friend Class ExportOptions
    Inherits Form

    Private _main As Main

    Private lblFormat As Label
    Private cboFormat As ComboBox
    Private lblFolder As Label
    Private txtFolder As TextBox
    Private WithEvents cmdBrowse As Button
    Private lblFileName As Label
    Private txtFileName As TextBox
    Private WithEvents cmdOK As Button
    Private cmdCancel As Button

    Public Sub New(ByVal main As Main)
        _main = main
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        lblFormat = New Label
        cboFormat = New ComboBox
        lblFolder = New Label
        txtFolder = New TextBox
        cmdBrowse = New Button
        lblFileName = New Label
        txtFileName = New TextBox
        cmdOK = New Button
        cmdCancel = New Button
        SuspendLayout()

        lblFormat.Text = "Export format:"
        lblFormat.SetBounds(12, 15, 90, 20)
        cboFormat.DropDownStyle = ComboBoxStyle.DropDownList
        cboFormat.Items.AddRange(New Object() {"CSV", "HTML", "MDB", "PDF", "XLS", "TIFF"})
        cboFormat.SetBounds(105, 12, 120, 21)
        lblFolder.Text = "Folder:"
        lblFolder.SetBounds(12, 45, 90, 20)
        txtFolder.SetBounds(105, 42, 250, 20)
        cmdBrowse.Text = "..."
        cmdBrowse.SetBounds(360, 41, 30, 22)
        lblFileName.Text = "File name:"
        lblFileName.SetBounds(12, 75, 90, 20)
        txtFileName.SetBounds(105, 72, 285, 20)
        cmdOK.Text = "OK"
        cmdOK.SetBounds(234, 108, 75, 25)
        cmdCancel.Text = "Cancel"
        cmdCancel.DialogResult = DialogResult.Cancel
        cmdCancel.SetBounds(315, 108, 75, 25)

        Controls.AddRange(New Control() {lblFormat, cboFormat, lblFolder, txtFolder, cmdBrowse, lblFileName, txtFileName, cmdOK, cmdCancel})
        AcceptButton = cmdOK
        CancelButton = cmdCancel
        ClientSize = New Size(402, 145)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        Text = "Export Report"
        ResumeLayout(False)
    End Sub

    Private Sub ExportOptions_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        _main.GetReportName()
        cboFormat.SelectedIndex = 0
        txtFolder.Text = _main.ReportGenerator.ApplicationDirectoryPath
        txtFileName.Text = _main.ReportGenerator.ReportName
    End Sub

    Private Sub cmdBrowse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdBrowse.Click
        Using dlgFolder As New FolderBrowserDialog
            dlgFolder.SelectedPath = txtFolder.Text
            If dlgFolder.ShowDialog(Me) = DialogResult.OK Then
                txtFolder.Text = dlgFolder.SelectedPath
            End If
        End Using
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        If Trim(txtFolder.Text) = "" Or Trim(txtFileName.Text) = "" Then
            MessageBox.Show("Enter the folder and the file name of the export.", Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        If _main.Export(Trim(txtFolder.Text), Trim(txtFileName.Text), cboFormat.Text) Then
            DialogResult = DialogResult.OK
            Close()
        End If
    End Sub

End Class
