' Builds the SQL text that lists one host's user-account data for a single report tab, and runs
' the collection that fills the tables behind it. A caller must first hand in a DataHandler
' through GObj_DataHandler, because every query property and Collect read the tab, host, resource
' and timestamp from it. The tab name, with any "Users-" prefix removed, picks the column list
' (Fields), the source with its host condition (From) and the tables to clear (Tables). Query then
' combines these with the handler's custom column list and filter. Collect checks the stored
' report status to decide whether to keep, clear or recollect data, drives an IxtaVik.User
' collector, and reads the status again.
Imports System, System.Data
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports SELLETOCommon.Utilities

Imports System.Collections.Generic


''' <summary>
''' The ProgId attribute exposes the class to COM clients under the name User_NET.User.
''' </summary>
<System.Runtime.InteropServices.ProgId("User_NET.User")> Public Class User
#Region "Variables Declaration"
    ''' <summary>
    ''' Shared by every query property and by Collect; all of them dereference it, so it must be set
    ''' through GObj_DataHandler first.
    ''' </summary>
    Dim iObj_Handler As DataHandler
    Dim istr_CuurentDcname As String = String.Empty
#End Region

#Region "Properties"

    Property CuurentDcname() As String
        Get
            Return istr_CuurentDcname
        End Get
        Set(ByVal Value As String)
            istr_CuurentDcname = Value
        End Set
    End Property

    ''' <summary>
    ''' The value arrives untyped and is converted to DataHandler when assigned, so passing an
    ''' object of any other type fails here.
    ''' </summary>
    WriteOnly Property GObj_DataHandler()
        Set(ByVal Value)
            iObj_Handler = Value
        End Set
    End Property

    Public ReadOnly Property Categories() As String()
        Get
            ' These names match the Select Case labels used after the "Users-" prefix is stripped;
            ' each call returns a fresh copy, so callers cannot change the list.
            Dim istr_Categories() As String = {"General", "Status", "Logon", "Privileges", "User-Groups", "Group-Members"}

            Return istr_Categories.Clone
        End Get
    End Property

    Public ReadOnly Property CompCategories() As String()
        Get
            ' Same as Categories but without Status and Logon.
            Dim istr_Categories() As String = {"General", "Privileges", "User-Groups", "Group-Members"}

            Return istr_Categories.Clone
        End Get
    End Property

    Private ReadOnly Property From() As String
        Get
            Dim istr_TableNamePrefix As String = String.Empty

            ' The prefix comes from the handler's resource and table timestamp and is used only in
            ' the SQL branches below.
            istr_TableNamePrefix = SELLETOCommon.mGlob.GetSQLTablesPrefixName(iObj_Handler.GStr_Resource, iObj_Handler.Gstr_TableTimeStamp)

            ' Removing "Users-" lets "Users-Privileges" and "Privileges" pick the same case.
            Select Case Replace(iObj_Handler.GStr_Tab, "Users-", "")
                Case "General", "Status", "Logon"
                    ' Backend 0 uses bare table names in the open database; backend 1 qualifies
                    ' every table as [database].dbo.[prefix + name].
                    If SELLETOCommon.ADConnectionManager.BackEndDatabase = 0 Then
                        ' With host SRV01 this gives " From tblUserMain Where [Host Name]="
                        ' followed by the quoted form of \\SRV01, since hosts are stored with a
                        ' leading double backslash.
                        From = " From tblUserMain Where [Host Name]=" & Quotes("\\" & iObj_Handler.GStr_Host)
                    Else
                        From = " From [" & SELLETOCommon.ADConnectionManager.GetSQLDBName & "].dbo.[" & istr_TableNamePrefix & "tblUserMain] Where [Host Name]=" & Quotes("\\" & iObj_Handler.GStr_Host)
                    End If
                Case "Privileges"
                    If SELLETOCommon.ADConnectionManager.BackEndDatabase = 0 Then ' MS Access
                        From = " From tblPrivileges Where [Host Name]=" & Quotes("\\" & iObj_Handler.GStr_Host)
                    Else
                        From = " From [" & SELLETOCommon.ADConnectionManager.GetSQLDBName & "].dbo.[" & istr_TableNamePrefix & "tblPrivileges] Where [Host Name]=" & Quotes("\\" & iObj_Handler.GStr_Host)
                    End If
                Case "User-Groups"

                    If SELLETOCommon.ADConnectionManager.BackEndDatabase = 0 Then ' MS Access
                        ' The Where clause compares [Server Name] with the joined table's [Host
                        ' Name], so a user comes back only with group rows recorded for the same
                        ' host.
                        From = " From tblUsers left join tblUserGroups on tblUsers.[User Name] = tblUserGroups.[Display Name] " & _
                                          "Where [Server Name] = [Host Name] And [Server Name] = " & Quotes("\\" & iObj_Handler.GStr_Host)
                    Else
                        From = " From [" & SELLETOCommon.ADConnectionManager.GetSQLDBName & "].dbo.[" & istr_TableNamePrefix & "tblUsers] left join [" & SELLETOCommon.ADConnectionManager.GetSQLDBName & "].dbo.[" & istr_TableNamePrefix & "tblUserGroups] " & _
                                          "on [" & SELLETOCommon.ADConnectionManager.GetSQLDBName & "].dbo.[" & istr_TableNamePrefix & "tblUsers].[User Name] = [" & SELLETOCommon.ADConnectionManager.GetSQLDBName & "].dbo.[" & istr_TableNamePrefix & "tblUserGroups].[Display Name] " & _
                                          "Where [" & SELLETOCommon.ADConnectionManager.GetSQLDBName & "].dbo.[" & istr_TableNamePrefix & "tblUsers].[Server Name] = [" & SELLETOCommon.ADConnectionManager.GetSQLDBName & "].dbo.[" & istr_TableNamePrefix & "tblUserGroups].[Host Name] And [" & SELLETOCommon.ADConnectionManager.GetSQLDBName & "].dbo.[" & istr_TableNamePrefix & "tblUsers].[Server Name] = " & Quotes("\\" & iObj_Handler.GStr_Host)
                    End If
                Case "Group-Members"
                    If SELLETOCommon.ADConnectionManager.BackEndDatabase = 0 Then ' MS Access
                        ' The host match sits in the On clause, so a group with no member rows is
                        ' still listed for the server, with empty member columns.
                        From = " From tblAllGroups left join tblGroups on tblAllGroups.[Group Name] = tblGroups.[Member of] And tblGroups.[Host Name] = tblAllGroups.[Server Name] Where [Server Name]=" & Quotes("\\" & iObj_Handler.GStr_Host)
                    Else
                        From = " From [" & SELLETOCommon.ADConnectionManager.GetSQLDBName & "].dbo.[" & istr_TableNamePrefix & "tblAllGroups] left join [" & SELLETOCommon.ADConnectionManager.GetSQLDBName & "].dbo.[" & istr_TableNamePrefix & "tblGroups] " & _
                                          "on [" & SELLETOCommon.ADConnectionManager.GetSQLDBName & "].dbo.[" & istr_TableNamePrefix & "tblAllGroups].[Group Name] = [" & SELLETOCommon.ADConnectionManager.GetSQLDBName & "].dbo.[" & istr_TableNamePrefix & "tblGroups].[Member of] And [" & SELLETOCommon.ADConnectionManager.GetSQLDBName & "].dbo.[" & istr_TableNamePrefix & "tblGroups].[Host Name] = [" & SELLETOCommon.ADConnectionManager.GetSQLDBName & "].dbo.[" & istr_TableNamePrefix & "tblAllGroups].[Server Name] " & _
                                          "Where [Server Name]=" & Quotes("\\" & iObj_Handler.GStr_Host)
                    End If
                ' An unknown tab yields an empty From, so Query and DefaultQuery produce only
                ' "Select" plus a column list.
                Case Else
                    Return ""
            End Select

        End Get
    End Property

    Public ReadOnly Property Fields() As String
        Get

            With iObj_Handler
                Select Case Replace(.GStr_Tab, "Users-", "")
                    Case "General"
                        ' Each column list names the columns of the table or join that From picks
                        ' for the same tab.
                        Fields = "[User Name], [Full Name], [Description], [Home Path], [Logon Script], [User Profile Path]"
                    Case "Status"
                        Fields = "[User Name], [Full Name], [Description], [Account Expiry], [Password Editable], [Password Age], [Account Locked], [Account Disabled]"
                    Case "Logon"
                        Fields = "[User Name], [Logon Machines], [Last Logon]"
                    Case "Privileges"
                        Fields = "[User Name], [Privilege]"
                    Case "User-Groups"
                        Fields = "[User Name], [Member of], [Membership Group Description]"
                    Case "Group-Members"
                        Fields = "[Group Name], [Description], [Account Name]"
                    Case Else
                        Return ""
                End Select
            End With

        End Get
    End Property

    ''' <summary>
    ''' Returns one bracketed, prefixed table per tab, without the database name, and Collect
    ''' deletes this host's rows from it. For the two join tabs only the detail table is listed;
    ''' Collect clears the other side of the join itself.
    ''' </summary>
    Public ReadOnly Property Tables() As String()
        Get
            Dim istr_Tables() As String = Nothing
            Dim istr_TableNamePrefix As String = String.Empty
            With iObj_Handler

                istr_TableNamePrefix = SELLETOCommon.mGlob.GetSQLTablesPrefixName(.GStr_Resource, .Gstr_TableTimeStamp)

                Select Case Replace(iObj_Handler.GStr_Tab, "Users-", "")
                    Case "General", "Status", "Logon"
                        ReDim istr_Tables(0)
                        istr_Tables(0) = "[" & istr_TableNamePrefix & "tblUserMain]"
                    Case "Privileges"
                        ReDim istr_Tables(0)
                        istr_Tables(0) = "[" & istr_TableNamePrefix & "tblPrivileges]"
                    Case "Group-Members"
                        ReDim istr_Tables(0)
                        istr_Tables(0) = "[" & istr_TableNamePrefix & "tblGroups]"
                    Case "User-Groups"
                        ReDim istr_Tables(0)
                        istr_Tables(0) = "[" & istr_TableNamePrefix & "tblUserGroups]"
                End Select
            End With
            Return istr_Tables.Clone
        End Get
    End Property

    Private ReadOnly Property Custom() As String
        Get
            ' The handler-specific custom column list; Query treats an empty result as "use
            ' Fields".
            Return GetCustom(iObj_Handler)
        End Get
    End Property

    Private ReadOnly Property Filter() As String
        Get
            ' The handler-specific extra condition; Query treats an empty result as "no filter".
            Return GetFilter(iObj_Handler)
        End Get
    End Property

    Public ReadOnly Property DefaultQuery() As String
        Get
            ' Ignores any custom column list and filter, giving the plain column list for the tab
            ' from its source.
            DefaultQuery = "Select " & " " & Fields & From
        End Get
    End Property

    Public ReadOnly Property Query() As String
        Get
            Dim istr_Select As String

            ' A custom column list, when present, replaces the tab's default columns.
            istr_Select = Custom()
            If Len(istr_Select) = 0 Then istr_Select = Fields
            Dim istr_Where As String

            istr_Where = Filter()
            ' From always ends in a Where clause, so the user filter has to be joined with And. A
            ' non-zero length counts as True here.
            If Len(istr_Where) Then istr_Where = " And " & istr_Where

            ' For tab Privileges on backend 0, with filter X, this gives "Select  [User Name],
            ' [Privilege] From tblPrivileges Where [Host Name]=<quoted \\host> And X"; the doubled
            ' space comes from "Select " & " ".
            Query = "Select " & " " & istr_Select & From & istr_Where

        End Get
    End Property

    Public ReadOnly Property IsFiltered() As Boolean
        Get
            ' Calls GetFilter directly, so it applies the same emptiness test Query uses.
            Return (Len(GetFilter(iObj_Handler))) > 0
        End Get
    End Property

    Public ReadOnly Property IsCustomized() As Boolean
        Get
            Return (Len(GetCustom(iObj_Handler))) > 0
        End Get
    End Property

#End Region

#Region "Functions"

    ''' <summary>
    ''' Returns False only when the user cancels at the re-collection prompt; every other path
    ''' returns True. AStr_Status receives the report status, and ReportGeneratedDate is passed
    ''' through to the status lookup.
    ''' </summary>
    Public Function Collect(ByRef AStr_Status As String, ByVal ABForced As Boolean, Optional ByRef ReportGeneratedDate As String = "") As Boolean

        Dim istr_FilePath As String = String.Empty
        Dim lobj_RptCln As IxtaVik.User
        Dim lint_Table As Short
        Dim lmsg_MsgBoxResult As MsgBoxResult
        Dim lstr_TableNamePrefix As String = String.Empty
        Dim lbool_SetReport As Boolean
        Dim lstr_DomainConnectedUser As String = String.Empty
        Collect = False
        Dim lstr_DomainPasswordStr As String = String.Empty
        Dim DcNames As System.Collections.Generic.List(Of String) = Nothing
        Dim AllDcName As List(Of String) = Nothing

        With iObj_Handler

            lstr_TableNamePrefix = SELLETOCommon.mGlob.GetSQLTablesPrefixName(.GStr_Resource, .Gstr_TableTimeStamp)

            ' Backend 0 uses DbName and backend 1 uses SingleSQLDbName; any other value leaves the
            ' path empty.
            If SELLETOCommon.ADConnectionManager.BackEndDatabase = 0 Then
                istr_FilePath = .DbName(".")
            ElseIf SELLETOCommon.ADConnectionManager.BackEndDatabase = 1 Then
                istr_FilePath = .SingleSQLDbName(".")
            End If
            ' Clears the grid's columns before any data is reused or collected.
            .GGrid.ColumnCount = 0
            lbool_SetReport = True
            ' When not forced, the stored status decides whether anything runs at all.
            If Not ABForced Then

                If SELLETOCommon.ADConnectionManager.BackEndDatabase = 0 Then
                    AStr_Status = GetReportStatus("\\" & .GStr_Host, .CollectionKey(), istr_FilePath, (iObj_Handler.GStr_Interactive = "Y"), .GetTableResName("."), ReportGeneratedDate, iObj_Handler.Gstr_TableTimeStamp)
                Else
                    AStr_Status = GetReportStatusWithTableName("\\" & .GStr_Host, .CollectionKey(), istr_FilePath, (iObj_Handler.GStr_Interactive = "Y"), lstr_TableNamePrefix & "tblError", lstr_TableNamePrefix & "tblStatus", ReportGeneratedDate)
                End If
                Select Case AStr_Status
                    ' "Error" and "Done" return at once, so earlier results are kept and nothing
                    ' is deleted.
                    Case "Error", "Done"
                        Return lbool_SetReport
                    Case "Canceled"
                        If iObj_Handler.GStr_Interactive = "Y" Then
                            ' On Cancel the method returns False; on No it returns True; on Yes it
                            ' falls out of the Select into the clearing loop; any other answer
                            ' goes straight to collection.
                            lmsg_MsgBoxResult = MsgBox("The previous data collection was canceled." & vbCrLf & "Do you want to refresh data ?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question Or MsgBoxStyle.AbortRetryIgnore, "SELLETO")
                            If lmsg_MsgBoxResult = MsgBoxResult.Cancel Then
                                lbool_SetReport = False
                                Return lbool_SetReport
                            ElseIf lmsg_MsgBoxResult = MsgBoxResult.No Then
                                Return lbool_SetReport
                            ElseIf lmsg_MsgBoxResult <> MsgBoxResult.Yes Then
                                ' This path skips the deletes below, so new rows are collected
                                ' alongside whatever is already stored for the host.
                                GoTo CollectData
                            End If
                        Else
                            ' A canceled status in non-interactive mode is left as it is.
                            Return lbool_SetReport
                        End If
                    Case Else
                        ' Any other status, such as none at all, collects without clearing old
                        ' rows.
                        GoTo CollectData
                End Select
            End If

            ' Reached when forced or after a Yes: removes this host's rows from each table of the
            ' current tab.
            For lint_Table = 0 To UBound(Tables)
                If SELLETOCommon.ADConnectionManager.BackEndDatabase = 0 Then
                    Zap(Tables(lint_Table), .DbName("."), "[Host Name]=" & Quotes("\\" & .GStr_Host))
                ElseIf SELLETOCommon.ADConnectionManager.BackEndDatabase = 1 Then
                    ZapSQLTable(Tables(lint_Table), SELLETOCommon.ADConnectionManager.GetSQLDBName(), "[Host Name]=" & Quotes("\\" & .GStr_Host))
                End If
            Next lint_Table

            If SELLETOCommon.ADConnectionManager.BackEndDatabase = 0 Then
                ' Deleting the status row for this host and report means the status read after
                ' collection reflects only this run. The join tabs also clear their partner table,
                ' which is keyed on [Server Name] rather than [Host Name].
                Zap("tblStatus", .DbName("."), "Src=" & Quotes("\\" & .GStr_Host) & " And ReportName=" & Quotes(.CollectionKey()))
                If .GStr_Tab = "Users-Group-Members" Then
                    Zap("tblAllGroups", .DbName("."), "[Server Name]=" & Quotes("\\" & .GStr_Host))
                ElseIf .GStr_Tab = "Users-User-Groups" Then
                    Zap("tblUsers", .DbName("."), "[Server Name]=" & Quotes("\\" & .GStr_Host))
                End If
            ElseIf SELLETOCommon.ADConnectionManager.BackEndDatabase = 1 Then
                ZapSQLTable("[" & lstr_TableNamePrefix & "tblStatus]", SELLETOCommon.ADConnectionManager.GetSQLDBName(), "Src=" & Quotes("\\" & .GStr_Host) & " And ReportName=" & Quotes(.CollectionKey()))
                If .GStr_Tab = "Users-Group-Members" Then
                    ZapSQLTable("[" & lstr_TableNamePrefix & "tblAllGroups]", SELLETOCommon.ADConnectionManager.GetSQLDBName(), "[Server Name]=" & Quotes("\\" & .GStr_Host))
                ElseIf .GStr_Tab = "Users-User-Groups" Then
                    ZapSQLTable("[" & lstr_TableNamePrefix & "tblUsers]", SELLETOCommon.ADConnectionManager.GetSQLDBName(), "[Server Name]=" & Quotes("\\" & .GStr_Host))
                End If
            End If

CollectData:
            If iObj_Handler.GStr_Interactive = "Y" Then
                ' Domain credentials are requested only in interactive mode; otherwise empty user
                ' and password strings are passed on.
                Call SELLETOCommon.ADConnectionManager.GetUserNamePasswordForDomain(.GstrCustomDomainName, lstr_DomainConnectedUser, lstr_DomainPasswordStr)

            End If
            lobj_RptCln = New IxtaVik.User
            ' The Privileges collection skips the domain controller lookup, so DcNames stays
            ' Nothing and IsDC keeps whatever value the handler already held.
            If (.CollectionKey() <> "Privileges") Then
                DcNames = SELLETOCommon.Utilities.GetDomainDCNames(.GstrCustomDomainName, lstr_DomainConnectedUser, lstr_DomainPasswordStr, AllDcName)
                ' AllDcName starts as Nothing and is read after the call, so GetDomainDCNames has
                ' to fill it through its last argument. The host counts as a domain controller
                ' when it appears in that list.
                If AllDcName.Contains(.GStr_Host) Then
                    .IsDC = True
                Else
                    .IsDC = False
                End If
            End If

            lobj_RptCln.DomainDcNames = DcNames
            lobj_RptCln.AppPath = iObj_Handler.GStr_Path
            lobj_RptCln.IsInteractive = iObj_Handler.GStr_Interactive


            lobj_RptCln.IsDc = iObj_Handler.IsDC
            lobj_RptCln.TimeStamp = .Gstr_TableTimeStamp

            lobj_RptCln.ConnectAsUser = lstr_DomainConnectedUser
            lobj_RptCln.ConnectAsPassword = lstr_DomainPasswordStr
            ' Shows the wait cursor while the collection blocks; it is reset both inside and after
            ' the With block.
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            ' The host is passed without the leading backslashes that the status and table keys
            ' use.
            lobj_RptCln.CollectData(.GStr_Host, .CollectionKey(), istr_FilePath, .GStr_Domain)
            lobj_RptCln = Nothing

            If SELLETOCommon.ADConnectionManager.BackEndDatabase = 0 Then
                ' Reads the status again so the caller sees the outcome of this run, not the one
                ' found before it.
                AStr_Status = GetReportStatus("\\" & .GStr_Host, .CollectionKey(), istr_FilePath, (iObj_Handler.GStr_Interactive = "Y"), .GetTableResName("."), ReportGeneratedDate, iObj_Handler.Gstr_TableTimeStamp)
            Else
                AStr_Status = GetReportStatusWithTableName("\\" & .GStr_Host, .CollectionKey(), istr_FilePath, (iObj_Handler.GStr_Interactive = "Y"), lstr_TableNamePrefix & "tblError", lstr_TableNamePrefix & "tblStatus", ReportGeneratedDate)
            End If
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End With
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        ' Always True at this point; only the Cancel branch above returns False.
        Return lbool_SetReport
    End Function


    ''' <summary>
    ''' Asks an external report object for the domain controller name of pstrHost; returns the empty
    ''' string when nothing is written back.
    ''' </summary>
    Private Function GetDomainName(ByRef pstrHost As String) As String

        GetDomainName = String.Empty

        ' Late-bound COM creation by ProgID, so member names on the object are resolved only at
        ' run time.
        Dim lobjNT = CreateObject("ARKRpt70.ARKStandardReports")
        With lobjNT
            ' Window handle 0 gives the object no owning window; the log and database paths are
            ' resolved through CurrentPath.
            .WndHandle = 0
            .ErrorLogFileName = SELLETOCommon.mGlob.CurrentPath("SELLETOErrorLog.Log", True)
            .DBFileName = SELLETOCommon.mGlob.CurrentPath("Reports", True)
            'Add the DC Name determined to begin getting collection
            .GetDCName(pstrHost, iObj_Handler.GStrHost, GetDomainName)
        End With
        ' Drops the reference so the COM object can be released.
        lobjNT = Nothing

    End Function

#End Region


End Class
