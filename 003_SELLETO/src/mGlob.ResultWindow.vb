' Helpers for a result window: a tree view is filled with report names grouped under categories,
' SMTP server and email settings are read from and written to the tblConfigSettings table through
' ADO, and balloon tooltips are shown. Tree building and the settings routines catch exceptions
' and pass Err.Number and Err.Description to WriteToLog instead of raising them.
' GetPreviousSettings and StoreConfigSettings share the connection opened on
' CurrentPath("Arkinfo.src", True), and the caller's values pass in and out through ByRef and
' ByVal string parameters.
Option Explicit On
Imports Microsoft.Win32
Imports System.DirectoryServices
Imports System.Collections.Hashtable
Imports FenleVex
Imports System.Security.Cryptography
Imports System.Data.OleDb
Imports System.Threading
Imports Pelvera.Office.Application

Partial Module mGlob


    ''' <summary>
    ''' Builds a three-level tree: one root node, one node per distinct category, and one leaf per
    ''' distinct report name within that category. Nodes are found again by their string keys, so a
    ''' category or report name that repeats is not added twice. For example, reports A and B in
    ''' category X give one X node with leaves A and B.
    ''' </summary>
    Public Sub LoadTreeviewItemsResultWindow(ByVal Itemstoload As List(Of String), ByVal displaytext As String, ByVal trvview As TreeView, ByVal IsCompareall As Boolean)
        Dim scategory As String
        Dim sreportname As String
        Try
            ' Existing nodes are cleared first, so a call replaces the tree. With a Nothing list
            ' the tree stays empty.
            trvview.Nodes.Clear()
            If Not (Itemstoload Is Nothing) Then
                'Show category > report name
                trvview.Nodes.Add("ArchiveNamesRootNode", displaytext)

                trvview.Nodes("ArchiveNamesRootNode").ForeColor = Color.Blue
                trvview.Nodes("ArchiveNamesRootNode").ImageKey = "root"
                trvview.Nodes("ArchiveNamesRootNode").SelectedImageKey = "root"

                For Each sreportname In Itemstoload
                    ' Cleared before each lookup so that the category found for the previous
                    ' report is not carried over.
                    scategory = String.Empty
                    GetRootCategoryForStandardReports(sreportname, scategory)

                    ' The category key is the prefix joined to the category text, so categories
                    ' that differ in text get separate nodes.
                    If Not trvview.Nodes("ArchiveNamesRootNode").Nodes.ContainsKey("ArchiveNamesSubNodes" & scategory) Then
                        trvview.Nodes("ArchiveNamesRootNode").Nodes.Add("ArchiveNamesSubNodes" & scategory, scategory)

                        trvview.Nodes("ArchiveNamesRootNode").Nodes("ArchiveNamesSubNodes" & scategory).ImageKey = "root1"
                        trvview.Nodes("ArchiveNamesRootNode").Nodes("ArchiveNamesSubNodes" & scategory).SelectedImageKey = "root1"
                        ' The node was just created, so it has no children yet. The check still
                        ' guards the Add against a duplicate key.
                        If Not trvview.Nodes("ArchiveNamesRootNode").Nodes("ArchiveNamesSubNodes" & scategory).Nodes.ContainsKey("ArchiveNamesSubNodes1" & sreportname) Then
                            trvview.Nodes("ArchiveNamesRootNode").Nodes("ArchiveNamesSubNodes" & scategory).Nodes.Add("ArchiveNamesSubNodes1" & sreportname, sreportname)
                        End If
                        trvview.Nodes("ArchiveNamesRootNode").Nodes("ArchiveNamesSubNodes" & scategory).Nodes("ArchiveNamesSubNodes1" & sreportname).ImageKey = "root2"
                        trvview.Nodes("ArchiveNamesRootNode").Nodes("ArchiveNamesSubNodes" & scategory).Nodes("ArchiveNamesSubNodes1" & sreportname).SelectedImageKey = "root2"

                    Else
                        ' The category already exists; only the report leaf is added when its key
                        ' is new. The leaf's images are then set the same way as in the branch
                        ' above.
                        If Not trvview.Nodes("ArchiveNamesRootNode").Nodes("ArchiveNamesSubNodes" & scategory).Nodes.ContainsKey("ArchiveNamesSubNodes1" & sreportname) Then
                            trvview.Nodes("ArchiveNamesRootNode").Nodes("ArchiveNamesSubNodes" & scategory).Nodes.Add("ArchiveNamesSubNodes1" & sreportname, sreportname)
                        End If
                        trvview.Nodes("ArchiveNamesRootNode").Nodes("ArchiveNamesSubNodes" & scategory).Nodes("ArchiveNamesSubNodes1" & sreportname).ImageKey = "root2"
                        trvview.Nodes("ArchiveNamesRootNode").Nodes("ArchiveNamesSubNodes" & scategory).Nodes("ArchiveNamesSubNodes1" & sreportname).SelectedImageKey = "root2"

                    End If
                Next
            End If

            ' Runs even when the list was Nothing, so an empty tree is expanded without error.
            trvview.ExpandAll()
        Catch excp As Exception
            ' The procedure name passed to the log is empty here, unlike in the other routines.
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "")
        End Try
    End Sub

    ''' <summary>
    ''' Maps a fixed list of report titles to one of three category labels. Matching is exact and
    ''' case-sensitive, as Select Case on strings works with the default Option Compare Binary.
    ''' </summary>
    Public Sub GetCategoryForReports(ByVal ReportName As String, ByRef Category As String)
        Try
            Select Case ReportName
                Case "List of permissions for specific users and groups on folders", "List of permissions for folders", "List of permissions for specific users and groups on files", "List of all permissions for folders (Inherited & Explicit)", "List of effective permissions for users and groups on folders", "List of effective permissions for users and groups on files"

                    Category = "Builtin-reports"

                Case "List of trusted and trusting domains", "List of machines with their OS and service pack", "List of Windows Servers", "List of Domain Controllers", "List of Application Servers (IIS, Exchange Server, SQL Server etc.)", "List of machines that run TCPIP services (FTP, telnet etc.)", "List of machines that have auditing enabled (or disabled)"

                    Category = "Builtin-reports"

                Case "List of Shares", "List of Shares with permissions", "List of printers", "List of machines with their logical drives and their size", "List of scheduled tasks", "List of applications installed in a machine"

                    Category = "Builtin-reports"

                Case "List of Users and Groups", "List of User accounts", "List of Local and Global groups", "List of disabled user accounts", "List of locked-out user accounts", "Password settings of all user accounts (Password never expires etc.)", _
                "Members of Local Administrators group", "Log on rights assigned for all accounts (Log on locally etc.)", "List of currently logged on users", "Privileges assigned for all accounts"

                    Category = "Builtin-reports"

                Case "Domains-Trust", "Current Status-Summary", "Display Configuration-Monitor Info", "Display Configuration-Video Adapter Info", "Domains-Applications", "Domains-Shares", "Domains-Summary", "Environment Info-Summary", _
                    "Hardware Info-BIOS Info", "Hardware Info-Disk Drives", "Hardware Info-Physical Memory", "Hardware Info-Processors", "Hardware Info-Summary", "Internet Explorer Configuration-Summary", "Network Configuration-IP Configuration", _
                     "Network Configuration-Login Profiles", "Network Configuration-Network Adapters", "Network Configuration-Network Protocols", "Operating System & Hot Fixes-Hot Fixes", "Operating System & Hot Fixes-Operating System Configuration", _
                     "Printer Info-Printers"

                    Category = "Domain reports"

                Case "Events-Application", "Events-Security", "Events-System", "Policies-Account Lockout", "Policies-Audit", "Policies-IP Security", "Policies-Password", "Policies-Security Options", "Policies-User Rights Assignment", "Services-Control", "Services-Dependency", "Services-General", _
                "Shares and Resources-Current Sessions", "Shares and Resources-Data Sources", "Shares and Resources-Disks", "Shares and Resources-Open Files", "Shares and Resources-Others", "Shares and Resources-Printers", "Shares and Resources-Replication", "Shares and Resources-Scheduled Tasks", "Shares and Resources-Shares", "Users and Groups-General", "Users and Groups-Group-Members", "Users and Groups-Logon", "Users and Groups-Privileges", "Users and Groups-Status", "Users and Groups-User-Groups"

                    Category = "Server reports"

            End Select
            ' Only an empty incoming value becomes "Unknown". In VB a Nothing string also equals
            ' "". If the caller passes a non-empty Category and no case matches, that value is
            ' returned unchanged.
            If Category = "" Then
                Category = "Unknown"
            End If
        Catch excp As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Reads the first row of tblConfigSettings into the two ByRef arguments. If the connection or
    ''' recordset fails to open, or the table has no rows, the arguments keep the values the caller
    ''' passed.
    ''' </summary>
    Public Sub GetPreviousSettings(ByRef SmtpServerName As String, ByRef emailaddress As String)
        Dim con As Object
        Dim rs As Object
        Dim sql As String = String.Empty
        Try
            con = CreateObject("ADODB.Connection")
            rs = CreateObject("ADODB.Recordset")
            If OpenConnection(con, CurrentPath("Arkinfo.src", True)) Then
                sql = "Select * from [tblConfigSettings]"
                If OpenRecordSet(rs, sql, con, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic) Then
                    If Not rs.Eof Then
                        SmtpServerName = rs("Server Name").value
                        emailaddress = rs("Email Address").value
                    End If
                End If
            End If
            ' The connection is closed whether or not it opened.
            CloseConnection(con)
        Catch excp As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetPreviousSettings")
        End Try
    End Sub

    ''' <summary>
    ''' Writes a single settings row. Zap is called on tblConfigSettings before the new row is
    ''' added.
    ''' </summary>
    Public Sub StoreConfigSettings(ByVal SmtpServerName As String, ByVal emailaddress As String)
        Dim con As New Object
        Dim rs As New Object
        Dim sql As String = String.Empty

        Try

            con = CreateObject("ADODB.Connection")
            rs = CreateObject("ADODB.Recordset")
            If OpenConnection(con, CurrentPath("Arkinfo.src", True)) Then

                Zap("tblConfigSettings", CurrentPath("Arkinfo.src", True), "")

                ' A condition that is never true returns no rows, leaving an empty recordset with
                ' the table's columns that AddNew can fill.
                sql = "select * from [tblConfigSettings] where 1=2"
                If OpenRecordSet(rs, sql, con, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic) Then

                    rs.AddNew()

                    ' A Nothing or empty server name is stored as an empty string rather than as a
                    ' null.
                    If String.IsNullOrEmpty(SmtpServerName) Then
                        rs("Server Name") = ""

                    Else
                        rs("Server Name") = SmtpServerName
                    End If
                    ' If emailaddress is Nothing, ToString throws. The catch block logs it, and no
                    ' update is made.
                    rs("Email Address") = emailaddress.ToString()

                    ' Saves the added row to the table. CloseRecordset and CloseConnection follow.
                    rs.update()
                End If
                CloseRecordset(rs, True)
            End If
            CloseConnection(con)
        Catch excp As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "StoreConfigSettings")
        End Try
    End Sub

    ''' <summary>
    ''' Shows msg as a balloon over wnd with the given icon and title. Each property is reset on
    ''' every call, so a shared ToolTip instance shows the latest settings.
    ''' </summary>
    Public Sub ShowTip(ByVal infotip As Windows.Forms.ToolTip, ByVal msg As String, ByVal wnd As System.Windows.Forms.IWin32Window, ByVal title As String, ByVal icon As System.Windows.Forms.ToolTipIcon)
        Try
            With infotip
                .OwnerDraw = False
                .ToolTipIcon = icon
                .ToolTipTitle = title
                .ShowAlways = False
                .IsBalloon = True
                .BackColor = Color.AliceBlue
                .Show(msg, wnd)
            End With
        Catch excp As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "ShowTip")
        End Try
    End Sub

    ''' <summary>
    ''' Same balloon setup as ShowTip, but placed at the offset (xpoint, ypoint) relative to wnd. It
    ''' has no Try block, so exceptions go to the caller.
    ''' </summary>
    Public Sub ShowTipTest(ByVal infotip As Windows.Forms.ToolTip, ByVal msg As String, ByVal wnd As System.Windows.Forms.IWin32Window, ByVal title As String, ByVal icon As System.Windows.Forms.ToolTipIcon, ByVal xpoint As Integer, ByVal ypoint As Integer)
        Dim nativedialoghandle As Integer
        ' Reading wnd.Handle requires a window that has a native handle.
        nativedialoghandle = CInt(wnd.Handle)

        With infotip
            .OwnerDraw = False
            .ToolTipIcon = icon
            .ToolTipTitle = title
            .ShowAlways = False
            .IsBalloon = True
            .BackColor = Color.AliceBlue
            .Show(msg, wnd, xpoint, ypoint)
        End With
    End Sub

    ''' <summary>
    ''' Takes the grid's last row only when there are two or more rows. With one or zero rows
    ''' nothing is read. No return value is assigned, so the Boolean result is False.
    ''' </summary>
    Public Function ResizeColumntoSetforMinimumWidth(ByVal grd As DataGridView) As Boolean
        Dim COL As DataGridViewColumn
        Dim ROW As DataGridViewRow

        Try
            If grd.Rows.Count = 1 Then
            ElseIf grd.Rows.Count > 1 Then

                ROW = grd.Rows(grd.Rows.Count - 1)

            End If

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "ResizeColumntoSetforMinimumWidth")
            COL = Nothing
        Finally
            ' Runs on both the normal and the exception path.
            COL = Nothing
        End Try
    End Function

End Module
