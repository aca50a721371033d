' Declares the fields of a Windows Forms form as one part of a partial class, with the
' DesignerGenerated attribute marking it as designer-managed so hand-written logic can live in
' another part. Most fields hold controls and components the designer creates and configures.
' Declaring them WithEvents lets handlers elsewhere in the class bind to their events through
' Handles clauses. The private fields at the end hold the form's own state, which keeps its type
' defaults until other code assigns it.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Net.Sockets
Imports System.Runtime.InteropServices
Imports System.Resources
Imports System.Threading

Imports Pelvera.DirectoryServices
Imports Pelvera.DirectoryServices.ADISearchProvider
Imports System.Drawing.Printing
Imports System.ComponentModel
Imports System.IO
Imports Microsoft.Win32

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class mdiARK
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Public rather than Friend, but because the class itself is Friend, callers must still be in
    ''' the same assembly; with no WithEvents, a handler for its events has to be attached with
    ''' AddHandler.
    ''' </summary>
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public CdlgPrint As System.Windows.Forms.PrintDialog
    ''' <summary>
    ''' For every WithEvents field, assigning a new object moves any Handles-bound handlers onto it
    ''' and detaches them from the previous object, so replacing a control at run time keeps its
    ''' event wiring.
    ''' </summary>
    Friend WithEvents hlpHelpProvider As System.Windows.Forms.HelpProvider
    Friend WithEvents dlgOpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents mnuContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents img As System.Windows.Forms.ImageList
    Friend WithEvents sbrPanel As System.Windows.Forms.Panel
    Friend WithEvents pbHideOFF As System.Windows.Forms.PictureBox
    Friend WithEvents pbClose As System.Windows.Forms.PictureBox
    Friend WithEvents pbAutoHide As System.Windows.Forms.PictureBox
    Friend WithEvents pbHideON As System.Windows.Forms.PictureBox
    Friend WithEvents tbAction As System.Windows.Forms.ToolStrip
    Friend WithEvents tlpShowActionFrame As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' A FileSystemWatcher raises events only while its EnableRaisingEvents property is True, so
    ''' its handlers stay silent until that is set.
    ''' </summary>
    Friend WithEvents FileSystemWatcher1 As System.IO.FileSystemWatcher
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdOpen As System.Windows.Forms.Button
    Friend WithEvents fraActionOpenButton As System.Windows.Forms.Panel
    Friend WithEvents CMenuForActonPane As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmnuActionOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuActionAutoHide As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuActionClose As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tblBuiltinResource As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tblBuiltinUser As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tblBuiltinDomain As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBuiltinPermission As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBuiltinResource As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBuiltinUser As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBuiltinDomain As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BuiltinUserReports As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BuiltinDomainReports As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents txtFind As System.Windows.Forms.TextBox
    Friend WithEvents environmentinfo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EnvironmentInfoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ARKHiveBuiltinreportsMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ARKHiveStandardReportsMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ARKHIVEPermissionMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ARKHIVEResourcesMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ARKHIVEUsergroupsMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ARKHIVEDomainsMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ArchiveSchedulesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CompareToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HistoryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConfigurationSettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' These Boolean flags all start as False when the form is constructed, so any check made
    ''' before other code sets them sees False.
    ''' </summary>
    Private MbActivated As Boolean
    Private MbHasPrinter As Boolean
    Private blnIsFormInitialized As Boolean
    Private blnAutoHideMode As Boolean
    Private blnExpand As Boolean
    ''' <summary>
    ''' Declared without bounds, so the array is Nothing until it is assigned or ReDim'd; reading
    ''' Length or indexing it before that throws a NullReferenceException.
    ''' </summary>
    Private mNodecollection() As TreeNode
    ''' <summary>
    ''' Starts as Nothing rather than an empty string; a VB comparison with = treats the two as
    ''' equal, but calling a String method on it before assignment throws.
    ''' </summary>
    Private mstrSelectedTabName As String
End Class
