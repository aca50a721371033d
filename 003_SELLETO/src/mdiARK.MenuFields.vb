' Declares the menu fields of the form class mdiARK, which inherits the Windows Forms Form. Only
' declarations appear here, so a field holds Nothing until an object is assigned to it, and using
' it before then throws a NullReferenceException. Each field is Public, so any code can reach the
' items directly. Each is also WithEvents, so a method with a Handles clause naming the field is
' wired to whatever object the field currently holds.
Imports Microsoft.VisualBasic.Compatibility
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Xml.Serialization
Imports ArkDomainScanner70

Partial Class mdiARK
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

#Region " Code added by the VB.NET Designer "
    ' NOTE: The following designer declarations were added to
    ' provide a cleaner interface to the VB.NET Designer.
    ' These should not be directly modified in the IDE.
    '
    ' Use the VB.NET Designer to add, remove, or modify these members.
    '
    ' Several of these declarations are marked WithEvents so that
    ' the VB.NET IDE can properly handle these event handlers.
    '
    Public WithEvents MnuReportSep1 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' Because these fields are WithEvents, assigning a new item to one detaches any Handles-bound
    ''' handlers from the old item and attaches them to the new one. Replacing an item at run time
    ''' therefore keeps its handlers.
    ''' </summary>
    Public WithEvents MnuReportExit As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuFile As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuNewDomains As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuNewUsers As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuNewPolicy As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuNewEvents As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuNewServices As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The mnuSysInfo fields start with a lowercase prefix, unlike the Mnu fields. Visual Basic
    ''' identifiers are case-insensitive, so these names cannot clash with a field differing only in
    ''' case, and references to them may use either spelling.
    ''' </summary>
    Public WithEvents mnuSysInfoNetworkConfiguration As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSysInfoOSHotFixes As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSysInfoPrinterInfo As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSysInfoHardwareInfo As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSysInfoDisplayConfiguration As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSysInfoIEConfiguration As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSysInfoCurrentStatus As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuNewSystemInfo As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuNewResources As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuNewRegistry As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuNewReports As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuReport As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuToolCustomize As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The separator fields are typed ToolStripSeparator rather than ToolStripMenuItem. They have
    ''' no Checked state or shortcut keys, and they cannot be passed where a ToolStripMenuItem is
    ''' expected.
    ''' </summary>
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
    ''' <summary>
    ''' MainMenu1 is the MenuStrip itself, not an item. The ToolStripMenuItem fields above show on
    ''' screen only once they are placed in its Items collection or in another item's DropDownItems.
    ''' </summary>
    Public WithEvents MainMenu1 As System.Windows.Forms.MenuStrip
#End Region

#End Region

End Class
