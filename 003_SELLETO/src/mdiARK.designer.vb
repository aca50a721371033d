Partial Class mdiARK
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    Public WithEvents Picture2 As System.Windows.Forms.Panel
    Public WithEvents ImgToolBar As System.Windows.Forms.ImageList
    Public WithEvents warn As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents filterStatus As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents custom As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents msg As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents pb As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents SbrMain As System.Windows.Forms.StatusStrip
    Public WithEvents _TbrMain_Button8 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents networkconfiguration As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents operatingsystemandhotfixes As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents printerinfo As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents hardwareinfo As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents displayconfiguration As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents internetexplorerconfiguration As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents currentstatus As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents applications As System.Windows.Forms.ToolStripDropDownButton
    Public WithEvents _TbrMain_Button10 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents _TbrMain_Button12 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents builtinreports As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents standardreports As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents _TbrMain_Button13_ButtonMenu3 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents scheduledtasks As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents powerexport As System.Windows.Forms.ToolStripDropDownButton
    Public WithEvents _TbrMain_Button14 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents customize As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents _TbrMain_Button15_ButtonMenu2 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents filter As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents _TbrMain_Button15_ButtonMenu4 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents preview As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents _TbrMain_Button15_ButtonMenu6 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents export As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents exportplus As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents printplus As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents _TbrMain_Button15_ButtonMenu10 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents schedule As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents compare As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents customreport As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents _TbrMain_Button15_ButtonMenu14 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents favorites As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents tools As System.Windows.Forms.ToolStripDropDownButton
    Public WithEvents _TbrMain_Button16 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents print As System.Windows.Forms.ToolStripButton
    Public WithEvents _TbrMain_Button18 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents help As System.Windows.Forms.ToolStripButton
    Public WithEvents TbrMain As System.Windows.Forms.ToolStrip
    Public WithEvents iml16by16BMP As System.Windows.Forms.ImageList
    Public WithEvents iml64by64 As System.Windows.Forms.ImageList
    Public WithEvents img13by13 As System.Windows.Forms.ImageList
    Public WithEvents img16by16 As System.Windows.Forms.ImageList
    Public WithEvents ImgEvent As System.Windows.Forms.ImageList
    Public WithEvents Picture1 As System.Windows.Forms.PictureBox
    Public WithEvents ImgPolicy As System.Windows.Forms.ImageList
    Public WithEvents MnuReportRefresh As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuReportPrint As System.Windows.Forms.ToolStripMenuItem

End Class
