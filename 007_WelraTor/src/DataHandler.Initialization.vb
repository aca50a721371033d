' Fills the domain list store when it is empty and maps resource names to the data files under
' GStr_Path. LocalInitialization can first clear the domain and server tables, then checks for
' domain rows and, only if none exist, asks a COM component created by ProgID to gather the domain
' list. DbName supplies the file path for both the clearing step and the component. Which store is
' used depends on ADConnectionManager.BackEndDatabase: when it is 0, the file tables are used; any
' other value selects the SQL tables.
Option Strict Off
Option Explicit On

Imports SELLETOCommon

Partial Public Class DataHandler

#Region "Initialization functions"

    ''' <summary>
    ''' Reset clears both tables before the emptiness check, so the list is always gathered again
    ''' afterwards.
    ''' </summary>
    Private Sub LocalInitialization(Optional ByRef Reset As Boolean = False)
        ' With Resume Next at the handler, any failing statement is skipped and execution goes on
        ' with the next one, so errors never leave this Sub.
        On Error GoTo ErrorGoTo

        ' An empty prefix part leaves the file-backed table name as only the GetSQLTablesName
        ' result plus "tblDomains".
        Dim LStr_DB As String = IIf(SELLETOCommon.ADConnectionManager.BackEndDatabase = 0, "", "MainDB")
        Dim LArkSystemComp As Object

        If Reset Then
            If SELLETOCommon.ADConnectionManager.BackEndDatabase = 0 Then
                ' Both tables are cleared in the same ARKMain.lst file, because DbName maps
                ' "DomainList" there.
                SELLETOCommon.mGlob.Zap("tblDomains", DbName("DomainList"), "")
                SELLETOCommon.mGlob.Zap("tblServers", DbName("DomainList"), "")
            Else
                LStr_DB = "MainDB"
                ' The SQL Server table name is prefix, then "MainDB", then the table name. For
                ' example, prefix "X_" gives [X_MainDBtblDomains].
                SELLETOCommon.mGlob.ZapSQLTable("[" & SELLETOCommon.ADConnectionManager.GetSQLTablesName() & LStr_DB & "tblDomains" & "]", SingleSQLDbName("DomainList"), "")
                SELLETOCommon.mGlob.ZapSQLTable("[" & SELLETOCommon.ADConnectionManager.GetSQLTablesName() & LStr_DB & "tblServers" & "]", SingleSQLDbName("DomainList"), "")
            End If
        End If

        Dim LstrSQL As String = "Select * from [" & SELLETOCommon.ADConnectionManager.GetSQLTablesName() & LStr_DB & "tblDomains" & "]"
        Dim LstrDBName As String = IIf(SELLETOCommon.ADConnectionManager.BackEndDatabase = 0, DbName("DomainList"), SQLDbName("DomainList"))
        ' The component is only created when the domains table has no rows, so calling without
        ' Reset on a filled store does nothing.
        If Not SELLETOCommon.mGlob.HasData(LstrSQL, LstrDBName) Then
            LArkSystemComp = CreateObject("NTFSSecurityAuditorSupport.ARKInfo")
            LArkSystemComp.ErrorLogFileName = SELLETOCommon.mGlob.CurrentPath("SELLETOErrorLog.Log", True)

            Dim rsLocal As Object = Nothing

            Dim DBLocal As Object = Nothing

            If ADConnectionManager.BackEndDatabase = 0 Then
                LArkSystemComp.IsMDB = True
            Else
                LArkSystemComp.IsMDB = False
                ' The condition 1=2 matches no rows, so the recordset is opened only to carry the
                ' connection and table layout to the component. If it cannot be opened, the Sub
                ' returns and no list is gathered.
                If Not SELLETOCommon.mGlob.GetSQLRecordSet(DBLocal, rsLocal, ADConnectionManager.GetSQLDBName(), "Select * from [" & ADConnectionManager.GetSQLTablesName() & "MainDBtblDomains] where 1=2") Then
                    Exit Sub
                End If
                LArkSystemComp.rsSQLConnct = rsLocal
            End If

            ' The file path is passed in both branches; with IsMDB False the component also holds
            ' the SQL recordset.
            LArkSystemComp.GetDomainList(DbName("DomainList"))
            If ADConnectionManager.BackEndDatabase = 1 Then
                ' Only the SQL branch opened a recordset and connection, so only that branch
                ' closes them.
                SELLETOCommon.mGlob.CloseRecordsetEx(rsLocal)
                SELLETOCommon.mGlob.CloseDBConnectionEx(DBLocal)
            End If
            LArkSystemComp = Nothing
        End If
        Exit Sub

ErrorGoTo:
        Resume Next
    End Sub

#End Region

    ''' <summary>
    ''' Maps a resource name to a file under GStr_Path, for example "ServerList" gives GStr_Path
    ''' &amp; "ARKMain.lst", the same file as "DomainList". A name of "." is replaced by
    ''' GStr_Resource first.
    ''' </summary>
    Function DbName(ByVal AStr_Resource As String) As String
        If AStr_Resource = "." Then
            AStr_Resource = GStr_Resource
        End If
        Select Case AStr_Resource
            Case "Filter", "CustomView", "CustomReport", "Favorites", "Schedule"
                DbName = GStr_Path & "ARKInfo.src"
            Case "DomainList", "ServerList"
                DbName = GStr_Path & "ARKMain.lst"
            Case "Domains"
                DbName = GStr_Path & "ARKDom.ark"
            Case "Resources", "Shares and Resources"
                DbName = GStr_Path & "ARKResource.ark"
            Case "Applications"
                DbName = GStr_Path & "ARKApplication.ark"
            Case "Reports"
                DbName = GStr_Path & "ARKBR.ark"
            Case "TempScheduleInfo"
                DbName = GStr_Path & "tmpSchduleInfo.ark"
            Case "Enumerator"
                DbName = GStr_Path & "Enumeration.ark"
            Case "EvalSettings"
                ' "EvalSettings" and any unlisted name give an empty path rather than an error.
                DbName = ""
            Case "NetworkConfigurations"
                DbName = GStr_Path & "ARKSysNetConfig.ark"
            Case "OSInfos"
                DbName = GStr_Path & "ARKSysOSInfo.ark"
            Case "PrinterInfos"
                DbName = GStr_Path & "ARKSysPrinterInfo.ark"
            Case "HardwareInfos"
                DbName = GStr_Path & "ARKSysHardwareInfo.ark"
            Case "IEConfigurations"
                DbName = GStr_Path & "ARKSysIEConfig.ark"
            Case "DisplayConfigurations"
                DbName = GStr_Path & "ARKSysDisplayConfig.ark"
            Case "ComputerStatusInfos"
                DbName = GStr_Path & "ARKSysComputerStatusInfo.ark"
            Case "EnvironmentInfos"
                DbName = GStr_Path & "ARKEnvironmentInfo.ark"

            Case "Archive"
                DbName = GStr_Path & "Archive.src"

            Case "Services"
                DbName = GStr_Path & "ARKService.ark"
            Case "Users", "Users and Groups"
                DbName = GStr_Path & "ARKUser.ark"
            Case "Policies"
                DbName = GStr_Path & "ARKPolicy.ark"
            Case "Events"
                DbName = GStr_Path & "ARKEvent.ark"
            Case "Inventory Summary"
                DbName = GStr_Path & "ARKInventoryReports.ark"
            Case Else
                DbName = ""
        End Select
    End Function


End Class
