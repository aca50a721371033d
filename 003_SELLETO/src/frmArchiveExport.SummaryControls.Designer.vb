Partial Class frmArchiveExport
    Inherits System.Windows.Forms.Form

    Public WithEvents lblTaskName As System.Windows.Forms.Label
    Public WithEvents lblRunAs As System.Windows.Forms.Label
    Public WithEvents fraSummary As System.Windows.Forms.Panel
    Public WithEvents lblSelected As System.Windows.Forms.Label
End Class
