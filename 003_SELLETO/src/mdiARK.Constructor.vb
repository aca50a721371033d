' Builds the MDI parent form, gives its progress bar to FennodexProgressControl, and passes
' activation on to MDIFormActivated only while an MDI child is open.
Option Strict Off
Option Explicit On
Partial Friend Class mdiARK
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
  Public Sub New()
    MyBase.New()

    'This call is required by the Windows Form Designer.
    blnExpand = True
    Try
      InitializeComponent()
    Catch Exception As Exception
      ' A failure here only shows its message, and construction goes on to the progress-bar
      ' assignment.
      MsgBox(Exception.Message)
    End Try
    ' Passes fennodexProgBar to FennodexProgressControl through its ProgBar property.
    FennodexProgressControl.ProgBar = fennodexProgBar
  End Sub
  Public WithEvents builtin As System.Windows.Forms.ToolStripDropDownButton
  Public WithEvents tblBuiltinPermission As System.Windows.Forms.ToolStripMenuItem
  Public WithEvents ScanProfileManager111 As System.Windows.Forms.ToolStripButton
  Public WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
  Public WithEvents cmdFind As System.Windows.Forms.Button
  Private WithEvents Splitter1 As System.Windows.Forms.Splitter
  Public WithEvents ARKHIVE As System.Windows.Forms.ToolStripDropDownButton
  Public WithEvents EmailToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Public WithEvents UserProfileManager As System.Windows.Forms.ToolStripButton
  Public WithEvents ScanProfileManager As System.Windows.Forms.ToolStripDropDownButton
  Public WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
  Public WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
  Public WithEvents iml16by16BMPbackup As System.Windows.Forms.ImageList
#End Region

  ''' <summary>
  ''' Reads and writes MbHasPrinter directly, with no check.
  ''' </summary>
  Public Property ISPrinterAvailable() As Boolean
    Get
      Return MbHasPrinter
    End Get
    Set(PbHasPrinter As Boolean)
      MbHasPrinter = PbHasPrinter
    End Set
  End Property

  Private Sub mdiARK_Activated(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
    ' With no MDI child open, for example an empty workspace, MDIFormActivated is not called.
    If Not ActiveMdiChild Is Nothing Then
      MDIFormActivated()
    End If
    If mbActivated Then
    End If
  End Sub


End Class
