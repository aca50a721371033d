' Runs a data collection for the report selected in the active child window and loads the result
' into that window's grid, all under On Error Resume Next. It first decides whether to prompt: for
' the folder, file, domain and WMI-style reports it looks up a tblStatus row and forces the prompt
' when none exists. The prompt (a file dialog, frmFolder or frmSelectHosts) leaves its choices and
' cancel state on GObj_DataHandler.gfrm, and those values then drive Proceed, ABForced and the
' scan options. A late-bound collector, chosen from the resource name, is configured for that
' resource and its Collect is called; on success its Query fills the grid and is kept for the
' report viewer. Painting is locked with LockWindowUpdate while dialogs and collection run, and
' released before the grid is shown.
Option Strict Off
Option Explicit On

Partial Module mGlob
    ''' <summary>
    ''' ShowDialog asks for the option prompt, and the method can switch it on itself for the report
    ''' types checked below. ABForced is passed on to Collect and, after a prompt, is overwritten
    ''' with whether the prompt was confirmed.
    ''' </summary>
    Public Sub ShowReport(ByVal ABForced As Boolean, ByVal ShowDialog As Boolean)
        ' A failing statement is skipped and execution moves on. If Collect throws, ARKResults
        ' keeps its earlier value: True where it was preset, False in the Events, Registrys,
        ' Policies and default branches. The grid is then filled or left empty to match.
        On Error Resume Next
        Dim Str_SQL As String
        Dim Proceed As Boolean
        Dim ARKResults As Boolean
        Dim ScanOption As Short
        Dim Txt_Server As String = ""
        Dim strPath As String = ""
        Dim TempDomain As String
        Dim Str_Host As String = ""
        Dim ObjConnectionMGR As Object = Nothing
        Dim ConnectionManagerKey As String = ""
        Dim intFormHandle As Integer
        Dim TblIndex As Integer
        Dim ValueForCapture As String
        Dim ScanProfileName As String = ""
        Dim ListOfADServers As Boolean
        Dim Tbls() As String
        Dim TableName As String
        Dim Tbl() As String
        Dim WMITableName As String
        With GObj_DataHandler
            If .gfrm Is Nothing Then Exit Sub
            If mdiARK.ActiveMdiChild Is Nothing Then Exit Sub
            ' Back to the first cell before the grid is emptied: Mono's DataGridView, once scrolled
            ' by FillDGrid's CurrentCell (Folders, Files), paints the rows and columns it scrolled
            ' to after they are gone, throws and hides the grid for good.
            .gfrm.Grd1.CurrentCell = .gfrm.Grd1.Item(0, 0)
            .gfrm.Grd1.ColumnCount = 0
            .gfrm.Grd1.Refresh()
            ' The form handle is taken before any prompt and passed later to the WMI-style and
            ' Policies collectors.
            intFormHandle = .gfrm.Handle.ToInt32
            ' Applies only when no prompt was requested: these report types prompt only if no
            ' collection is stored yet.
            If ShowDialog = False And (.GStr_Tab = "Resources-Folders" Or .GStr_Tab = "Resources-Files" Or .GStr_Tab = "Domains-Summary" Or .GStr_Tab = "Domains-Shares" Or .GStr_Tab = "Domains-Applications" Or .gstr_resource = "NetworkConfigurations" Or .gstr_resource = "OSInfos" Or .gstr_resource = "PrinterInfos" Or .gstr_resource = "HardwareInfos" Or .gstr_resource = "IEConfigurations" Or .gstr_resource = "DisplayConfigurations" Or .gstr_resource = "ComputerStatusInfos" Or .gstr_resource = "EnvironmentInfos") Then

                ' Nodes carrying an error image skip the status check, so ShowDialog stays False
                ' for them.
                If Not ((CType(mdiARK.ActiveMdiChild, Object)).tvwEnterprise.SelectedNode.ImageKey = "domainerror" Or (CType(mdiARK.ActiveMdiChild, Object)).tvwEnterprise.SelectedNode.ImageKey = "computererror") Then
                    If .GStr_Tab = "Resources-Folders" Then
                        SetDomain_Host((CType(mdiARK.ActiveMdiChild, Object)).tvwEnterprise, .GSTR_Resource)
                        ' Folders and Files status rows are keyed by a UNC-style host, e.g. host
                        ' PC1 gives Src '\\PC1'.
                        Str_SQL = "Select ReportStatus from tblStatus Where Src=" & Quotes("\\" & .gstr_host) & " And ReportName = " & Quotes("Folders")
                        ' When HasData finds no status row, nothing has been collected yet, so the
                        ' prompt is forced.
                        ShowDialog = Not HasData(Str_SQL, .DBName("Resources"))
                    ElseIf .GStr_Tab = "Resources-Files" Then
                        SetDomain_Host((CType(mdiARK.ActiveMdiChild, Object)).tvwEnterprise, .GSTR_Resource)
                        Str_SQL = "Select ReportStatus from tblStatus Where Src=" & Quotes("\\" & .gstr_host) & " And ReportName = " & Quotes("Files")
                        ShowDialog = Not HasData(Str_SQL, .DBName("Resources"))
                    ElseIf .GStr_Tab = "Domains-Summary" Or .GStr_Tab = "Domains-Shares" Or .GStr_Tab = "Domains-Applications" Then
                        SetDomain_Host((CType(mdiARK.ActiveMdiChild, Object)).tvwEnterprise, .gstr_resource)
                        ' The report name is the tab text after the dash, e.g. 'Domains-Shares'
                        ' gives 'Shares'.
                        TempDomain = Mid(.GStr_Tab, InStr(.GStr_Tab, "-") + 1)
                        Str_SQL = "Select ReportStatus from tblStatus Where Src=" & Quotes(.GStr_Domain) & " And ReportName = " & Quotes(TempDomain)
                        ShowDialog = Not HasData(Str_SQL, .DBName("Domains"))
                    ElseIf .gstr_resource = "NetworkConfigurations" Or .gstr_resource = "OSInfos" Or .gstr_resource = "PrinterInfos" Or .gstr_resource = "HardwareInfos" Or .gstr_resource = "IEConfigurations" Or .gstr_resource = "DisplayConfigurations" Or .gstr_resource = "ComputerStatusInfos" Or .gstr_resource = "EnvironmentInfos" Then
                        SetDomain_Host((CType(mdiARK.ActiveMdiChild, Object)).tvwEnterprise, .gstr_resource)
                        ' The same split is used here; if the tab has no dash, InStr returns 0 and
                        ' Mid from position 1 keeps the whole tab text.
                        TempDomain = Mid(.GStr_Tab, InStr(.GStr_Tab, "-") + 1)
                        Str_SQL = "Select ReportStatus from tblStatus Where Src=" & Quotes(.GStr_Domain) & " And ReportName = " & Quotes(TempDomain)
                        ' The status row is looked up in the database that belongs to the resource
                        ' itself.
                        ShowDialog = Not HasData(Str_SQL, .DBName(.gstr_resource))
                    End If
                End If

            End If

            ' Only the saved-log tab prompts for Events; other Event tabs collect with an empty
            ' Txt_Server.
            If (.gstr_resource = "Events") And ShowDialog = True Then
                .gfrm.Grd1.Tag = ""
                Txt_Server = ""
                If .GStr_Tab = "Events-Saved Logs" Then
                    On Error Resume Next
                    mdiARK.dlgOpenFileDialog.FileName = ""
                    mdiARK.dlgOpenFileDialog.Filter = "Event Log (*.evt)|*.evt|All files (*.*)|*.*"
                    ' If the dialog is cancelled, Txt_Server stays empty and the collection still
                    ' runs with it.
                    If mdiARK.dlgOpenFileDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                        Txt_Server = mdiARK.dlgOpenFileDialog.FileName
                    End If
                    ' The host is cleared because the chosen log file, not a machine, is the
                    ' source.
                    .gstr_host = ""
                    .gfrm.Grd1.Tag = Txt_Server
                    .gfrm.Text = "Events - Saved Log (" & Txt_Server & ")"
                    .gfrm.Refresh()
                    ' This switches off the method-wide Resume Next, so on this path any error
                    ' from here to the end goes to the caller.
                    On Error GoTo 0
                End If
            ElseIf .gstr_resource = "Resources" And ShowDialog = True Then
                If .GStr_Tab = "Resources-Folders" Or .GStr_Tab = "Resources-Files" Then
                    Dim Frm_Folder As New frmFolder
                    If .GStr_Tab = "Resources-Folders" Then
                        Frm_Folder.objectType = ObjectTypeEnum.ObjectTypeFolders
                    ElseIf .GStr_Tab = "Resources-Files" Then
                        Frm_Folder.objectType = ObjectTypeEnum.ObjectTypeFiles
                    End If
                    ' LockWindowUpdate suspends painting of the report form while the modal dialog
                    ' is open; passing 0 releases it.
                    LockWindowUpdate(.gfrm.Handle.ToInt32)
                    Frm_Folder.ShowDialog(mdiARK)
                    Frm_Folder = Nothing
                    LockWindowUpdate(0)
                    .gfrm.Refresh()
                    ' The dialog reports its outcome on gfrm. Without a prompt Proceed stays
                    ' False, so the Resources, Domains and WMI-style branches skip Collect and
                    ' only show what is already stored.
                    Proceed = Not .gfrm.IsCancelled
                    ABForced = Not .gfrm.IsCancelled
                End If
            ElseIf .gstr_resource = "Domains" And ShowDialog = True Then
                If .GStr_Tab = "Domains-Summary" Or .GStr_Tab = "Domains-Shares" Or .GStr_Tab = "Domains-Applications" Then
                    LockWindowUpdate((CType((mdiARK.ActiveMdiChild), Object)).Handle.ToInt32)
                    My.Forms.frmSelectHosts.ShowDialog()
                    ' Setting the My.Forms default instance to Nothing disposes it, so the next
                    ' access creates a fresh dialog.
                    My.Forms.frmSelectHosts = Nothing
                    LockWindowUpdate(0)
                    My.Forms.frmSelectHosts = Nothing
                    ' The scan settings chosen in frmSelectHosts are read back from gfrm, not from
                    ' the dialog.
                    ScanOption = .gfrm.ScanOption
                    ScanProfileName = .gfrm.ScanProfileName
                    .gfrm.Refresh()
                    Proceed = Not .gfrm.IsCancelled
                    ABForced = Not .gfrm.IsCancelled
                End If
            ElseIf (.gstr_resource = "NetworkConfigurations" Or .gstr_resource = "OSInfos" Or .gstr_resource = "PrinterInfos" Or .gstr_resource = "HardwareInfos" Or .gstr_resource = "IEConfigurations" Or .gstr_resource = "DisplayConfigurations" Or .gstr_resource = "ComputerStatusInfos" Or .gstr_resource = "EnvironmentInfos") And ShowDialog = True Then
                LockWindowUpdate((CType((mdiARK.ActiveMdiChild), Object)).Handle.ToInt32)
                My.Forms.frmSelectHosts.ShowDialog()
                My.Forms.frmSelectHosts = Nothing
                LockWindowUpdate(0)
                My.Forms.frmSelectHosts = Nothing
                ScanOption = .gfrm.ScanOption
                ScanProfileName = .gfrm.ScanProfileName
                .gfrm.Refresh()
                Proceed = Not .gfrm.IsCancelled
                ABForced = Not .gfrm.IsCancelled
            End If

            ' The status text says ' Server' for a node with the greencomputer image and ' Domain'
            ' for any other node.
            mdiARK.msg.Text = "Collecting data for '" & (CType((mdiARK.ActiveMdiChild), Object)).tvwEnterprise.SelectedNode.Text & "'" & (IIf((CType((mdiARK.ActiveMdiChild), Object)).tvwEnterprise.SelectedNode.ImageKey = "greencomputer", " Server", " Domain")) & "...     "
            LockWindowUpdate(.gfrm.Handle.ToInt32)
            Cursor.Current = Cursors.WaitCursor
            Dim ArkManagerObj As Object
            Dim Abort As Boolean = False
            System.Windows.Forms.Application.DoEvents()
            If Not Abort Then
                Dim ResourceName As String = IIf(Len(.GStr_Domain) = 0, .gstr_host, .GStr_Domain)
                ' The resource name minus its last character selects the collector, e.g. 'OSInfos'
                ' gives 'OSInfo' and 'Events' gives 'Event'.
                Dim ServerDirectory As String = Left(.gstr_resource, Len(.gstr_resource) - 1)
                ' These replaces remove every C, V and F character from the tag. They are added
                ' back below as flags for cancelled, customized and filtered results.
                .gfrm.Tag = Replace(.gfrm.Tag, "C", "")
                .gfrm.Tag = Replace(.gfrm.Tag, "V", "")
                .gfrm.Tag = Replace(.gfrm.Tag, "F", "")

                ArkManagerObj = CreateObjectForARKManager(ServerDirectory)
                ' Domain and host are set from the selected node before the collector reads them
                ' through the shared data handler.
                SetDomain_Host((CType(mdiARK.ActiveMdiChild, Object)).tvwEnterprise, .gstr_resource)
                ArkManagerObj.GObj_DataHandler = GObj_DataHandler
                If .gstr_resource = "Events" Then
                    ' Txt_Server holds the chosen saved-log path, or is empty for other Event
                    ' tabs.
                    ARKResults = ArkManagerObj.Collect(strPath, ABForced, Txt_Server)
                ElseIf .gstr_resource = "Registrys" Then
                    ValueForCapture = .gfrm.DisplayType
                    ARKResults = ArkManagerObj.Collect(strPath, ABForced, ValueForCapture)
                ElseIf .gstr_resource = "Resources" And (.GStr_Tab = "Resources-Folders" Or .GStr_Tab = "Resources-Files") Then
                    ArkManagerObj.ListOfShares = .gfrm.ListOfShares
                    ArkManagerObj.ListOption = .gfrm.ListOption
                    ArkManagerObj.ListWhat = .gfrm.ListWhat
                    ArkManagerObj.Enumerate = .gfrm.Enumerate
                    ArkManagerObj.SubFolderLevel = .gfrm.SubFolderLevel
                    ArkManagerObj.HideIdenticalPermissions = .gfrm.HideIdenticalPermissions
                    ' ARKResults is preset to True, so when Collect is skipped the stored data is
                    ' still loaded into the grid.
                    ARKResults = True
                    If Proceed Then ARKResults = ArkManagerObj.Collect(strPath, ABForced)
                ElseIf (.gstr_resource = "Domains" And (.GStr_Tab = "Domains-Summary" Or .GStr_Tab = "Domains-Shares" Or .GStr_Tab = "Domains-Applications")) Then
                    ArkManagerObj.ConnectionMGRObject = gobjConnectionMGR

                    ConnectionManagerKey = GObj_DataHandler.GStr_Domain
                    ' Credentials come from the connection stored under the domain name; if there
                    ' is none, the collector gets Nothing for both.
                    If gobjConnectionMGR.GetConnectionObject(ConnectionManagerKey, ObjConnectionMGR) Then
                        ArkManagerObj.ConnectAsUserName = ObjConnectionMGR.GetInfo(ConMGRPropertyEnum.ConMGRPropertyUserName)
                        ArkManagerObj.ConnectAsUserPassword = ObjConnectionMGR.GetInfo(ConMGRPropertyEnum.ConMGRPropertyPassword)
                        ObjConnectionMGR = Nothing
                    Else
                        ArkManagerObj.ConnectAsUserName = Nothing
                        ArkManagerObj.ConnectAsUserPassword = Nothing
                    End If

                    ARKResults = True
                    ' In enumeration mode 1, a ScanOption of 0 means the whole domain: the
                    ' domain's computer list is saved first and Collect receives 1 instead, e.g. a
                    ' dialog value of 0 reaches Collect as 1.
                    If EnumerationMode = 1 Then
                        If ScanOption = 0 Then
                            If Not (.GStr_Tab = "Domains-Trust") Then
                                If Not .gfrm.IsCancelled Then
                                    If Proceed Then
                                        objADconnectionManager.SaveComputerListForADEntireDomainScan(ConnectionManagerKey, .DBName(.gstr_resource))
                                        ScanOption = 1
                                    End If
                                End If
                            End If
                        End If
                    End If
                    ArkManagerObj.EnumMode = EnumerationMode

                    ARKResults = True
                    If Proceed Then ARKResults = ArkManagerObj.Collect(strPath, ABForced, ScanOption, ScanProfileName)
                    ' After a cancelled prompt, if ArkMain.lst has no tblADServers row for the
                    ' domain, the domain's rows in each table of the tab are deleted, along with
                    ' its tblStatus row.
                    If Proceed = False AndAlso .gfrm.IsCancelled Then
                        If (EnumerationMode = 1) Then
                            ' Single quotes in the domain name are doubled for the SQL literal,
                            ' e.g. a'b becomes a''b.
                            Str_SQL = "Select * from tblADServers where [Domain Name]='" & Replace(ConnectionManagerKey, "'", "''") & "'"
                            If HasData(Str_SQL, CurrentPath("ArkMain.lst", True)) = True Then
                            Else
                                If Not .GStr_Tab = "Domains-Trust" Then
                                    For TblIndex = 0 To UBound(GetTables(.GStr_Tab))
                                        Zap(GetTables(.GStr_Tab)(TblIndex), .DbName("."), "[Domain Name]=" & Quotes(.GStr_Domain))
                                    Next
                                    Zap("tblStatus", .DbName("."), "Src=" & Quotes(.GStr_Domain) & " And ReportName=" & Quotes(.CollectionKey))
                                End If
                            End If
                        End If
                    End If
                ElseIf (.gstr_resource = "NetworkConfigurations" Or .gstr_resource = "OSInfos" Or .gstr_resource = "PrinterInfos" Or .gstr_resource = "HardwareInfos" Or .gstr_resource = "IEConfigurations" Or .gstr_resource = "DisplayConfigurations" Or .gstr_resource = "ComputerStatusInfos" Or .gstr_resource = "EnvironmentInfos") Then
                    ArkManagerObj.ConnectionMGRObject = gobjConnectionMGR
                    ConnectionManagerKey = GObj_DataHandler.GStr_Domain
                    ArkManagerObj.EnumMode = EnumerationMode
                    ' The AD computer list is gathered before Collect, and before Proceed is
                    ' checked. If that fails and the resource database has no tblADServers row for
                    ' the domain, the stored rows for that domain are removed.
                    If EnumerationMode = 1 Then
                        If Not .gfrm.IsCancelled Then
                            ListOfADServers = objADconnectionManager.CollectADComputersInDomain(ConnectionManagerKey, .DBName(.gstr_resource))
                            If ListOfADServers Then

                            Else
                                If EnumerationMode = 1 Then
                                    Str_SQL = "Select * from tblADServers where [Domain Name]='" & Replace(ConnectionManagerKey, "'", "''") & "'"
                                    If HasData(Str_SQL, .DBName(.gstr_resource)) = True Then
                                    Else
                                        Tbls = GetWMITables(.gstr_resource, .GStr_Tab)
                                        For Each TableName In Tbls
                                            Zap(TableName, .DbName("."), "[Domain Name]=" & Quotes(.GStr_Domain))
                                        Next
                                        Zap("tblStatus", .DbName("."), "Src=" & Quotes(.GStr_Domain) & " And ReportName=" & Quotes(.CollectionKey))
                                    End If
                                End If
                            End If
                        End If
                    End If

                    If gobjConnectionMGR.GetConnectionObject(ConnectionManagerKey, ObjConnectionMGR) Then
                        ArkManagerObj.ConnectAsUserName = ObjConnectionMGR.GetInfo(ConMGRPropertyEnum.ConMGRPropertyUserName)
                        ArkManagerObj.ConnectAsUserPassword = ObjConnectionMGR.GetInfo(ConMGRPropertyEnum.ConMGRPropertyPassword)
                        ObjConnectionMGR = Nothing
                    Else
                        ArkManagerObj.ConnectAsUserName = Nothing
                        ArkManagerObj.ConnectAsUserPassword = Nothing
                    End If

                    ARKResults = True
                    If Proceed Then
                        ' These collectors also receive the form handle along with the scan option
                        ' and profile.
                        ARKResults = ArkManagerObj.Collect(strPath, ABForced, intFormHandle, ScanOption, ScanProfileName)
                    End If


                    If Proceed = False AndAlso .gfrm.IsCancelled Then
                        If EnumerationMode = 1 Then
                            Str_SQL = "Select * from tblADServers where [Domain Name]='" & Replace(ConnectionManagerKey, "'", "''") & "'"
                            ' Unlike the check before Collect, this one looks in ArkMain.lst
                            ' rather than in the resource database.
                            If HasData(Str_SQL, CurrentPath("ArkMain.lst", True)) = True Then
                            Else
                                Tbl = GetWMITables(.gstr_resource, .GStr_Tab)
                                For Each WMITableName In Tbl
                                    Zap(WMITableName, .DbName("."), "[Domain Name]=" & Quotes(.GStr_Domain))
                                Next
                                Zap("tblStatus", .DbName("."), "Src=" & Quotes(.GStr_Domain) & " And ReportName=" & Quotes(.CollectionKey))

                            End If
                        End If
                    End If
                ' Policies call Collect without checking Proceed and, when no connection is
                ' stored, pass empty strings rather than Nothing.
                ElseIf .gstr_resource = "Policies" Then
                    ArkManagerObj.ConnectionMGRObject = gobjConnectionMGR
                    ConnectionManagerKey = GObj_DataHandler.GStr_Domain
                    If gobjConnectionMGR.GetConnectionObject(ConnectionManagerKey, ObjConnectionMGR) Then
                        ArkManagerObj.ConnectAsUserName = ObjConnectionMGR.GetInfo(ConMGRPropertyEnum.ConMGRPropertyUserName)
                        ArkManagerObj.ConnectAsUserPassword = ObjConnectionMGR.GetInfo(ConMGRPropertyEnum.ConMGRPropertyPassword)
                        ObjConnectionMGR = Nothing
                    Else
                        ArkManagerObj.ConnectAsUserName = String.Empty
                        ArkManagerObj.ConnectAsUserPassword = String.Empty
                    End If

                    ARKResults = ArkManagerObj.Collect(strPath, ABForced, intFormHandle)
                Else
                    ' Any other resource is collected with only the path and the forced flag.
                    ARKResults = ArkManagerObj.Collect(strPath, ABForced)
                End If

                ' The lock is released before the grid is filled, so the new rows can paint.
                LockWindowUpdate(0)
                .gfrm.BringToFront()
                .gfrm.Refresh()

                System.Windows.Forms.Application.DoEvents()

                If (ARKResults) Then
                    ' The C flag is set only for report types not listed here, and only when
                    ' strPath equals 'Cancelled'. strPath starts empty, so the flag depends on
                    ' Collect writing the argument back.
                    If Not (((.GStr_Tab = "Resources-Folders") Or (.GStr_Tab = "Domains-Summary") Or (.GStr_Tab = "Resources-Files") Or (.gstr_resource = "NetworkConfigurations") Or (.gstr_resource = "OSInfos") Or (.gstr_resource = "PrinterInfos") Or (.gstr_resource = "HardwareInfos") Or (.gstr_resource = "IEConfigurations") Or (.gstr_resource = "DisplayConfigurations") Or (.gstr_resource = "ComputerStatusInfos") Or (.gstr_resource = "EnvironmentInfos"))) Then
                        If (strPath = "Cancelled") Then
                            .gfrm.Tag = .gfrm.Tag & "C"
                        End If
                    End If

                    If (ArkManagerObj.IsCustomized) Then
                        .gfrm.Tag = .gfrm.Tag & "V"
                    End If

                    If (ArkManagerObj.IsFiltered) Then
                        .gfrm.Tag = .gfrm.Tag & "F"
                    End If

                    ' The collector's Query is run against the shared database; the same query and
                    ' database name are kept on the form for the report viewer.
                    FillDGrid(.GGrid, ArkManagerObj.Query, .DBName("."), "", False, True)

                    .gfrm.ReportViewerSQLQuery = ArkManagerObj.Query
                    .gfrm.ReportDBName = GObj_DataHandler.DBName(".")
                End If

                ' The collector's link to the shared data handler is cleared before the collector
                ' is released.
                ArkManagerObj.GObj_DataHandler = Nothing
                ArkManagerObj = Nothing

                .gfrm.Enabled = True

                ' Str_Host is never reassigned in this method, so the Events host ends as it was
                ' initialised here.
                If .gstr_resource = "Events" Then .gstr_host = Str_Host
                Cursor.Current = Cursors.Default

                SetStatus()
            End If
        End With

        ' Any window lock is released again before the method returns.
        LockWindowUpdate(0)
        ' The shared host is reset to Str_Host, so later code does not see the host that
        ' SetDomain_Host set during this call.
        GObj_DataHandler.gstr_host = Str_Host

    End Sub
End Module
