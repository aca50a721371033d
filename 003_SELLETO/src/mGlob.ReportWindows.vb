Option Strict Off
Option Explicit On

''' <summary>
''' The piece of mGlob that the report windows, the wizards and the schedule code call and that no
''' other file of the module holds: the SQL quoting helpers, the report-window plumbing (activate,
''' close, splitter and resize, tree node click, caption), the folder picker and the enumerations
''' these callers name.
''' </summary>
Partial Module mGlob

    ''' <summary>
    ''' ADO ObjectStateEnum: the State of an open connection or recordset.
    ''' </summary>
    Public Const adStateOpen As Integer = 1

    ''' <summary>
    ''' Task schedule types as kept in ScheduleInfo.m_lScheduleType. The wizards store Daily 0,
    ''' Weekly 1, Monthly by date 2, Monthly by weekday 3, Once 4, At system startup 5, At logon 6
    ''' and When idle 7, and SaveTask reads the same numbers through these names.
    ''' </summary>
    Public Enum SchedulerTypeEnum
        ScheduleTypeByDay = 0
        ScheduleTypeByWeek = 1
        ScheduleTypeByMonthDate = 2
        ScheduleTypeByMonthDOW = 3
        ScheduleTypeAtSystemStart = 4
        ScheduleTypeAtLogon = 5
        ScheduleTypeAtIdle = 6
        ScheduleTypeAfterIdleFor = 7
    End Enum

    ''' <summary>
    ''' Steps of the permissions-report path of the export wizards, the same numbers the
    ''' Power Export wizard tests as plain integers.
    ''' </summary>
    Public Enum CurrentWizardStep
        Step0_CategoryReportSelection = 0
        Step1_ReportSelection = 1
        Step2_ReportOptions = 2
        Step3_SelFolderBrowsing = 3
        Step4_SelSmartHostList_VolumeList = 4
        Step5_ReportPageInfo = 5
        Step6_EmailSummary_Schedule = 6
        Step7_TaskSummary = 7
    End Enum

    ''' <summary>
    ''' Which host step of the export wizard is shown: the domain reports or the server reports.
    ''' </summary>
    Public Enum ReportCategoryEnum
        ReportDomain = 1
        ReportServer = 2
    End Enum

    ''' <summary>
    ''' The stored "Folder Level" of a shared folder; 0 scans every level of sub-folders.
    ''' </summary>
    Public Enum FolderLevelEnum
        flAll = 0
    End Enum

    ''' <summary>
    ''' Wraps a value in single quotes for Jet SQL and doubles any quote inside it, so O'Brien
    ''' becomes 'O''Brien'.
    ''' </summary>
    Public Function Quotes(ByVal Data As Object) As String
        Quotes = "'" & Replace(Data, "'", "''") & "'"
    End Function

    ''' <summary>
    ''' True when the query returns at least one row from the given database; False when it
    ''' returns none or the database cannot be opened.
    ''' </summary>
    Public Function HasData(ByRef AStr_Query As String, ByRef AStr_DbFullName As String) As Boolean
        On Error GoTo Err_Renamed
        Dim objConn As Object = Nothing
        Dim objRs As Object = Nothing
        objConn = CreateObject("ADODB.Connection")
        If OpenConnection(objConn, AStr_DbFullName) Then
            objRs = CreateObject("ADODB.Recordset")
            If OpenRecordSet(objRs, AStr_Query, objConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) Then
                HasData = Not objRs.EOF
            End If
        End If
Err_Trap:
        CloseRecordset(objRs, True)
        CloseConnection(objConn)
        Exit Function
Err_Renamed:
        Resume Err_Trap
    End Function

    ''' <summary>
    ''' Run when a report window becomes the active child: its tree is refilled when the domain
    ''' list was refreshed since the window last saw it, then the data handler and the main
    ''' window's status follow this window. "Reports" is the built-in report window.
    ''' </summary>
    Public Sub FormActivate(ByRef AFrm As Object, ByVal AStr_Resource As String)
        If AFrm Is Nothing Then Exit Sub
        If AStr_Resource <> "Reports" Then
            If AFrm.GDt_TreeLastRefresh <> TreeLastRefreshed Then
                ' Domain-level reports list only domains; the others list computers under them.
                FillTreeWithDomains(AFrm.tvwEnterprise, IsDomainResourceName(AStr_Resource) And AStr_Resource <> "Registrys", True, "computers", False)
                AFrm.GDt_TreeLastRefresh = TreeLastRefreshed
                NodeClicked(AFrm, True, True)
            End If
        End If
        SetDataHandler(AFrm, AStr_Resource)
        ' The built-in report window has no tree or splitter for SetStatus to read, so only its
        ' grid sets the data commands.
        If AStr_Resource <> "Reports" Then SetStatus() Else SetBuiltinReportDataAvailable(AFrm)
    End Sub

    ''' <summary>
    ''' mdiARK's data commands follow the built-in report window's grid, but Filter and Customize
    ''' stay off: they read a report window's tree, which this window doesn't have.
    ''' </summary>
    Public Sub SetBuiltinReportDataAvailable(ByVal AFrm As Object)
        mdiARK.SetDataAvailable(AFrm.Grd1.ColumnCount > 0)
        mdiARK.filter.Enabled = False
        mdiARK.MnuToolFilter.Enabled = False
        mdiARK.customize.Enabled = False
        mdiARK.MnuToolCustomize.Enabled = False
    End Sub

    ''' <summary>
    ''' Run when a report window closes. Each window's Load counted itself in GI_ActiveWindows;
    ''' when the last one is gone the main window no longer shows any report state.
    ''' </summary>
    Public Sub FormUnLoad()
        GI_ActiveWindows = GI_ActiveWindows - 1
        If GI_ActiveWindows <= 0 Then
            GI_ActiveWindows = 0
            GObj_DataHandler.gfrm = Nothing
            GObj_DataHandler.GGrid = Nothing
            mdiARK.SetDataAvailable(False)
            mdiARK.SetCancelled(False)
            mdiARK.SetCustomized(False)
            mdiARK.SetFiltered(False)
        End If
    End Sub

    ''' <summary>
    ''' Puts the splitter (PannelRes) of a report window at ASin_Position pixels: the tree fills
    ''' the space left of it and the report frame the space right of it. While the tree is
    ''' hidden (SetTreeVisible disables it too) the frame takes the whole width.
    ''' </summary>
    Public Sub SetWidth(ByRef AFrm As Object, ByVal ASin_Position As Single)
        Dim lOldWidth As Integer
        Dim lCtl As Control
        With AFrm
            If Not .tvwEnterprise.Enabled Then ASin_Position = 0
            .PannelRes.Left = ASin_Position
            If ASin_Position > .tvwEnterprise.Left Then .tvwEnterprise.Width = ASin_Position - .tvwEnterprise.Left
            lOldWidth = .FraBack.Width
            .FraBack.Left = IIf(ASin_Position = 0, 0, ASin_Position + .PannelRes.Width + 3)
            If .ClientSize.Width > .FraBack.Left Then .FraBack.Width = .ClientSize.Width - .FraBack.Left
            ' The frame's controls keep their designed margin to its right edge.
            For Each lCtl In .FraBack.Controls
                If lCtl IsNot .FraDescription Then lCtl.Width = System.Math.Max(0, lCtl.Width + .FraBack.Width - lOldWidth)
            Next
            .FraDescription.Left = System.Math.Max(0, (.FraBack.Width - .FraDescription.Width) \ 2)
        End With
    End Sub

    ''' <summary>
    ''' Fits a report window's tree, splitter and report frame to its new client height, then
    ''' lays out the width through SetWidth. The frame's controls that reach its bottom edge grow
    ''' with it.
    ''' </summary>
    Public Sub ResizeWindow(ByRef AFrm As Object)
        Dim lOldHeight As Integer
        Dim lCtl As Control
        With AFrm
            If .WindowState = FormWindowState.Minimized Then Exit Sub
            If .ClientSize.Height <= .FraBack.Top Then Exit Sub
            .tvwEnterprise.Height = .ClientSize.Height - .tvwEnterprise.Top
            .PannelRes.Height = .ClientSize.Height - .PannelRes.Top
            lOldHeight = .FraBack.Height
            .FraBack.Height = .ClientSize.Height - .FraBack.Top
            For Each lCtl In .FraBack.Controls
                If lCtl IsNot .FraDescription AndAlso lOldHeight - lCtl.Bottom <= 10 Then
                    lCtl.Height = System.Math.Max(0, lCtl.Height + .FraBack.Height - lOldHeight)
                End If
            Next
            .FraDescription.Top = System.Math.Max(0, (.FraBack.Height - .FraDescription.Height) \ 2)
            SetWidth(AFrm, .PannelRes.Left)
        End With
    End Sub

    ''' <summary>
    ''' Shows the report of the window's selected tree node on its current tab. The root node
    ''' holds no report. ABForced collects the data again; ABShowDialog lets the report ask for
    ''' its options (hosts, folders, saved log) first.
    ''' </summary>
    Public Sub NodeClicked(ByRef AFrm As Object, ByVal ABForced As Boolean, ByVal ABShowDialog As Boolean)
        Dim lNode As TreeNode
        If AFrm Is Nothing Then Exit Sub
        lNode = AFrm.tvwEnterprise.SelectedNode
        If lNode Is Nothing OrElse lNode.Parent Is Nothing Then Exit Sub
        GObj_DataHandler.gfrm = AFrm
        GObj_DataHandler.GGrid = AFrm.Grd1
        SetNodeSel(lNode)
        ShowReport(ABForced, ABShowDialog)
    End Sub

    ''' <summary>
    ''' Asks for a folder, owned by the window whose handle is given. Returns the chosen path, or
    ''' an empty string when the user cancels.
    ''' </summary>
    Public Function ActivateDlg(ByVal lngHwnd As Integer) As String
        Dim dlgFolder As New FolderBrowserDialog
        ActivateDlg = ""
        If dlgFolder.ShowDialog(Control.FromHandle(New IntPtr(lngHwnd))) = DialogResult.OK Then
            ActivateDlg = dlgFolder.SelectedPath
        End If
        dlgFolder.Dispose()
    End Function

    ''' <summary>
    ''' Gives a report window its report heading, the report tab, which the viewer, export and
    ''' mail name the report by, and titles it after the heading and what the selected node holds
    ''' the rows of: the host, or else the domain, for example "Users-General (PC1)". ABForced is
    ''' taken from SetTabSel's callers; the title is always set.
    ''' </summary>
    Public Sub SetCaption(ByRef AFrm As Object, Optional ByVal ABForced As Boolean = False)
        Dim strSource As String = "", strHost As String = ""
        Dim lTree As TreeView
        If AFrm Is Nothing Then Exit Sub
        lTree = AFrm.tvwEnterprise
        If lTree.SelectedNode IsNot Nothing AndAlso lTree.SelectedNode.Parent IsNot Nothing Then GetDomain_Host(lTree, GObj_DataHandler.gstr_resource, strSource, strHost)
        If Len(strHost) > 0 Then strSource = strHost
        AFrm.ReportHeaderName = GetDisplayTabNameFromInternalTabName(GObj_DataHandler.GStr_Tab)
        AFrm.Text = AFrm.ReportHeaderName & IIf(Len(strSource) = 0, "", " (" & strSource & ")")
    End Sub

End Module

Partial Module mVariables
    ''' <summary>
    ''' What the Resources folder tabs list, handed to the collector: folders or files.
    ''' </summary>
    Public Enum enuListWhat
        ListWhatFolders = 1
        ListWhatFiles = 2
    End Enum
End Module

Partial Module mMain
    ''' <summary>
    ''' The product version shown in titles, the same one CheckEval registers.
    ''' </summary>
    Public Const gConst_ProdVer As String = "7.4.1"
End Module
