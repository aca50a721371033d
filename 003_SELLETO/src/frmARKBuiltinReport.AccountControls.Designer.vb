Partial Class frmARKBuiltinReport
    Inherits System.Windows.Forms.Form

    Public WithEvents lvwSelectedAccounts As System.Windows.Forms.ListView
    Public WithEvents lvwAccountsList As System.Windows.Forms.ListView
    Public WithEvents cmdShowAccounts As System.Windows.Forms.Button
    Public WithEvents chkUser As System.Windows.Forms.CheckBox
    Public WithEvents chkLocalGroup As System.Windows.Forms.CheckBox
    Public WithEvents chkGlobalGroup As System.Windows.Forms.CheckBox
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents Frame12 As System.Windows.Forms.GroupBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents frSelectAccounts As System.Windows.Forms.Panel
    Public WithEvents lblAction As System.Windows.Forms.Label
    Public WithEvents lblInfo As System.Windows.Forms.Label
    Public WithEvents lblDescription As System.Windows.Forms.Label
End Class
