' Declares the main form's control fields: the tree view's pop-up menu items and separators, the
' child-form menu items, a reports drop-down button, a grid and the parts of the action pane. Each
' field is Public and WithEvents, so handlers in other parts of this partial class can attach to
' them with Handles clauses, and other code can reach them through the form instance. Nothing here
' creates a control, so every field stays Nothing until it is assigned.
#Region "REFERENCES"

Imports System
Imports System.Drawing
Imports System.Xml
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO

Imports SELLETO.ARKCustomMessageBox
Imports Microsoft.Win32

#End Region

Partial Friend Class mdiARK
    Inherits System.Windows.Forms.Form

#Region "CLASS CONTROL ARRAY"

#End Region

#Region "POP UP MENU OF TREEVIEW"

    ''' <summary>
    ''' Items and separators for the tree view's context menu; changing a field's type breaks any
    ''' Handles clause that relies on its events.
    ''' </summary>
    Public WithEvents MnuPopupRefresh As Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuPopupSep1 As Windows.Forms.ToolStripSeparator
    Public WithEvents MnuPopupPreview As Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuPopupCustomize As Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuPopupFilter As Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuPopupSep3 As Windows.Forms.ToolStripSeparator
    Public WithEvents MnuPopupExportP As Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuPopupPrintP As Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuPopupSep4 As Windows.Forms.ToolStripSeparator
    Public WithEvents MnuPopupPowerExport As Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuPopupCompare As Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuPopupSep5 As Windows.Forms.ToolStripSeparator
    Public WithEvents MnuPopupFav As Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuPopupSep2 As Windows.Forms.ToolStripSeparator
    Public WithEvents MnuPopupExport As Windows.Forms.ToolStripMenuItem

#End Region

#Region "MANAGE CHILD FORMS"

    Public WithEvents domains As Windows.Forms.ToolStripMenuItem
    Public WithEvents users As Windows.Forms.ToolStripMenuItem
    Public WithEvents policies As Windows.Forms.ToolStripMenuItem
    Public WithEvents eventsEX As Windows.Forms.ToolStripMenuItem
    Public WithEvents services As Windows.Forms.ToolStripMenuItem
    Public WithEvents resourcesEx As Windows.Forms.ToolStripMenuItem
    Public WithEvents registry As Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' Unlike the menu items above, this is a ToolStripDropDownButton, so it belongs on a tool
    ''' strip and holds its own drop-down items.
    ''' </summary>
    Public WithEvents newreports As Windows.Forms.ToolStripDropDownButton
#End Region

#Region "RIBBON"
    ''' <summary>
    ''' Typed as DataGridView, so any handler bound to it receives grid events.
    ''' </summary>
    Public WithEvents fennodexProgBar As System.Windows.Forms.DataGridView
#End Region

#Region "Ribbon xml properties"
    Public WithEvents BuiltinResourceReports As Windows.Forms.ToolStripMenuItem
    Public WithEvents BuiltinPermissionReports As Windows.Forms.ToolStripMenuItem

#End Region


#Region "Ribbon properties"
    Public WithEvents mnuActionPane As Windows.Forms.ToolStripMenuItem

#End Region

    Public WithEvents fraActionPane As Windows.Forms.Panel
    Public WithEvents pbDown As Windows.Forms.PictureBox
    Public WithEvents pbUP As Windows.Forms.PictureBox
    Public WithEvents fraStandardAction As Windows.Forms.Panel
    Public WithEvents TvwActionStandard As Windows.Forms.TreeView
    Public WithEvents fraActionTitle As Windows.Forms.Panel
    Public WithEvents lblActionTitle As Windows.Forms.Label
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, so its handler can update the pane's
    ''' controls directly.
    ''' </summary>
    Public WithEvents tmrAction As Windows.Forms.Timer
    Public WithEvents ImgListTvw As Windows.Forms.ImageList

End Class
