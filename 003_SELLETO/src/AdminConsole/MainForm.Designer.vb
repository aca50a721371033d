Imports SELLETO
Namespace Global.AdminConsole
Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso _components IsNot Nothing Then
            _components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private _components As System.ComponentModel.IContainer

    Public WithEvents Picture2 As System.Windows.Forms.Panel
    Public WithEvents ImgToolBar As System.Windows.Forms.ImageList
    Public WithEvents StatusWarnLabel As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents filterStatus As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents custom As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents StatusMessageLabel As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents StatusProgressLabel As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents SbrMain As System.Windows.Forms.StatusStrip
    Public WithEvents iml16by16BMP As System.Windows.Forms.ImageList
    Public WithEvents iml64by64 As System.Windows.Forms.ImageList
    Public WithEvents img13by13 As System.Windows.Forms.ImageList
    Public WithEvents img16by16 As System.Windows.Forms.ImageList
    Public WithEvents ImgEvent As System.Windows.Forms.ImageList
    Public WithEvents Picture1 As System.Windows.Forms.PictureBox
    Public WithEvents ImgPolicy As System.Windows.Forms.ImageList
    Public WithEvents MnuReportRefresh As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuReportPrint As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuReportSep1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents MnuReportExit As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuFile As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuToolCustomize As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuToolSep1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents MnuToolFilter As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuToolSep2 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents MnuToolExport As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuToolSep3 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents MnuToolScanProfiles As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuToolS As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuViewTree As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuViewToolbar As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuView As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuWindowTileHoriz As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuWindowTileVert As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuWindowCascade As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuWindowArrange As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuWindow As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuHelpContents As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuHelpSep1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents MnuHelpTips As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuHelpSep2 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents MnuHelpReadMe As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuHelpSep3 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents MnuHelpAbout As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuHelp As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MainMenu1 As System.Windows.Forms.MenuStrip
End Class
End Namespace
