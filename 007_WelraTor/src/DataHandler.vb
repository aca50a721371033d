Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic
Imports SELLETOCommon

<System.Runtime.InteropServices.ProgId("DataHandler_NET.DataHandler")>
Partial Public Class DataHandler
    Public GStrDomain As String
    Public GStrHost As String
    Public GStr_Tab As String
    Public GStr_FileName As String
    Public GFrm As Object
    Public Gstr_ExportFormat As String
    Public Gstr_ExportPath As String
    Public GStr_Interactive As String
    Public GGrid As Object
    Public IsComparison, Processing As Boolean
    Public GstrCustomDomainName As String
    Public Gstr_TableTimeStamp As String
    Private result As Boolean

    Private sDomain As String
    Private Const nLockWait As Short = 10

    Public Const MODULE_NAME As String = "SELLETO-Manager-DataHandler"

    Private iEnumMode As Integer
    Public Property EnumMode() As Integer
        Get
            EnumMode = iEnumMode
        End Get
        Set(ByVal value As Integer)
            iEnumMode = value
        End Set
    End Property


    ''' <summary>
    ''' Wraps the public field GStrHost, so callers that use the field and callers that use the
    ''' property read and write the same value.
    ''' </summary>
    Public Property GStr_Host() As String
        Get
            GStr_Host = GStrHost
        End Get
        Set(ByVal value As String)
            GStrHost = value
        End Set
    End Property

    Public Property GStr_Domain() As String
        Get
            GStr_Domain = GStrDomain
        End Get
        Set(ByVal value As String)
            GStrDomain = value
        End Set
    End Property

    ''' <summary>
    ''' Builds a new five-name array on each call and returns a copy of it, so changes a caller
    ''' makes never reach later calls.
    ''' </summary>
    Public ReadOnly Property CompCategories() As String()
        Get
            Dim sCat(4) As String
            sCat(0) = "Users"
            sCat(1) = "Policies"
            sCat(2) = "Services"
            sCat(3) = "SystemInfos"
            sCat(4) = "Resources"
            CompCategories = sCat.Clone
        End Get
    End Property

    Public ReadOnly Property RegRootKeys() As String()
        Get
            Dim sKeys(3) As String
            sKeys(0) = "HKEY_LOCAL_MACHINE"
            sKeys(1) = "HKEY_USERS"
            sKeys(2) = "HKEY_CLASSES_ROOT"
            sKeys(3) = "HKEY_CURRENT_USER"
            RegRootKeys = sKeys.Clone
        End Get
    End Property

    ''' <summary>
    ''' Reads and writes the shared modGlobal.objGlobal object, so the value is common to every
    ''' DataHandler instance rather than held per object.
    ''' </summary>
    Public Property GStr_Path() As String
        Get
            GStr_Path = modGlobal.objGlobal.GStr_AppPath
        End Get
        Set(ByVal Value As String)
            modGlobal.objGlobal.GStr_AppPath = Value
        End Set
    End Property

    ''' <summary>
    ''' Like GStr_Path, this stores its value in the shared global object, not in this instance.
    ''' </summary>
    Public Property GStr_Resource() As String
        Get
            GStr_Resource = modGlobal.objGlobal.GStr_ResourceName
        End Get
        Set(ByVal Value As String)
            modGlobal.objGlobal.GStr_ResourceName = Value
        End Set
    End Property

    ''' <summary>
    ''' As the default property it can be indexed directly, for example handler(True). True returns
    ''' ten domain inventory category names (indexes 0 to 9), and False returns five local category
    ''' names.
    ''' </summary>
    Default Public ReadOnly Property ExportPlusCategories(ByVal blnForDomain As Boolean) As String()
        Get
            Dim sCat() As String
            If blnForDomain Then
                ReDim sCat(9)
                sCat(0) = "Domains"
                sCat(1) = "NetworkConfigurations"
                sCat(2) = "OSInfos"
                sCat(3) = "PrinterInfos"
                sCat(4) = "HardwareInfos"
                sCat(5) = "DisplayConfigurations"
                sCat(6) = "IEConfigurations"
                sCat(7) = "ComputerStatusInfos"
                sCat(8) = "EnvironmentInfos"
                sCat(9) = "Inventory Summary"
            Else
                ReDim sCat(4)
                sCat(0) = "Users and Groups"
                sCat(1) = "Policies"
                sCat(2) = "Events"
                sCat(3) = "Services"
                sCat(4) = "Shares and Resources"
            End If
            ExportPlusCategories = sCat.Clone()
        End Get
    End Property


    Public ReadOnly Property DisplayTab() As Object
        Get
            On Error GoTo ErrHandler
            Dim lstrSystemPart As String, lstrSettingPart As String
            ' GStr_Tab is split at its first hyphen only, so "SystemInfos-Network" becomes "System
            ' Info-Network", while a tab with another prefix or no hyphen is returned unchanged.
            If InStr(GStr_Tab, "-") > 0 Then 'System Info Tabs
                lstrSystemPart = VB.Left(GStr_Tab, InStr(GStr_Tab, "-") - 1) 'System Info
                lstrSettingPart = VB.Mid(GStr_Tab, InStr(GStr_Tab, "-") + 1)
                If lstrSystemPart = "SystemInfos" Then
                    DisplayTab = "System Info" & "-" & lstrSettingPart
                Else
                    DisplayTab = GStr_Tab
                End If
            Else
                DisplayTab = GStr_Tab
            End If
            Exit Property
ErrHandler:
            ' After logging, the getter ends without assigning DisplayTab, so the caller gets
            ' Nothing instead of an error.
            WriteToLog(Err.Number, Err.Description, "DataHandler", "DisplayTab")
        End Get
    End Property



    ''' <summary>
    ''' Copies scan settings from StrTable into strTargetTable inside the Jet database strFile in
    ''' three passes: summary rows with option 0, summary rows with option 1, then every non-summary
    ''' task. Every inserted row gets the report name "Domains-Summary".
    ''' </summary>
    Private Sub MoveDomainScanSettingsToNewTable(ByRef strFile As String, ByRef StrTable As String, ByRef strTargetTable As String)
        On Error GoTo ErrHandler
        Dim cn, rs As Object
        Dim blnSummaryExists As Boolean, blnHasSummaryTask As Boolean
        Dim intOptionNumber As Short
        Dim strCommand As String
        Dim strCom As String
        ' The column list is left open so each pass can either close it directly or append
        ' [TaskName] first.
        strCom = "Insert into " & strTargetTable & "([Domain Name], [Scan Option], [Report Name]"
        cn = CreateObject("ADODB.Connection")
        cn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strFile)

        If cn.State Then
            rs = CreateObject("ADODB.Recordset")
            rs.CursorLocation = 3 'adUseClient

            intOptionNumber = 0
            ' Cursor type 0 and lock type 1 open a forward-only, read-only recordset, which is
            ' enough for a single pass over the source rows.
            rs.Open("Select [TaskName], [Domain Name], [Option Number] from " & StrTable & " Where [TaskName] = " & modGlobal.objGlobal.Quotes("summary") & " And [Option Number] = " & intOptionNumber, cn, 0, 1)
            While rs.State <> 0 AndAlso Not rs.EOF()
                ' Option 0 summary rows are always copied, with no TaskName and the option number
                ' taken from intOptionNumber instead of the row.
                strCommand = strCom & ") Values(" & modGlobal.objGlobal.Quotes(rs("Domain Name").Value) & ", " & intOptionNumber & ", " & modGlobal.objGlobal.Quotes("Domains-Summary") & ")"
                ' 128 is adExecuteNoRecords, because an INSERT returns no rows to read.
                cn.Execute(strCommand, , 128S)
                rs.MoveNext()
            End While

            rs.Close()
            'Check Summary task existance
            blnHasSummaryTask = modGlobal.objGlobal.HasData("Select [TaskName] from tblScheduleMain where [TaskName] = " & modGlobal.objGlobal.Quotes("summary") & " And [TaskType] = " & modGlobal.objGlobal.Quotes("Standard"), strFile)

            ' blnHasSummaryTask is looked up once, before this pass, and its value applies to
            ' every option 1 row.
            intOptionNumber = 1

            rs.Open("Select [TaskName], [Domain Name], [Option Number] from " & StrTable & " Where [TaskName] = " & modGlobal.objGlobal.Quotes("summary") & " And [Option Number] = " & intOptionNumber, cn, 0, 1)
            While rs.State <> 0 AndAlso Not rs.EOF()
                ' A domain already listed under the summary task in tblDomSummaryHostsList is
                ' copied with its TaskName only if a Standard summary task exists. Otherwise it is
                ' skipped. A domain with no hosts-list entry is copied without a TaskName.
                blnSummaryExists = modGlobal.objGlobal.HasData("Select [TaskName] from tblDomSummaryHostsList  where [TaskName] = " & modGlobal.objGlobal.Quotes("summary") & " and [Domain Name] = " & modGlobal.objGlobal.Quotes(rs("Domain Name").Value), strFile)
                ' Clearing the command stops the previous row's INSERT from running again when
                ' this row is skipped; Len(Nothing) is 0.
                strCommand = Nothing
                If blnSummaryExists Then
                    If blnHasSummaryTask Then
                        strCommand = strCom & ", [TaskName]) Values(" & modGlobal.objGlobal.Quotes(rs("Domain Name").Value) & ", " & intOptionNumber & ", " & modGlobal.objGlobal.Quotes("Domains-Summary") & ", " & modGlobal.objGlobal.Quotes(rs("TaskName").Value) & ")"
                    End If
                Else
                    strCommand = strCom & ") Values(" & modGlobal.objGlobal.Quotes(rs("Domain Name").Value) & ", " & intOptionNumber & ", " & modGlobal.objGlobal.Quotes("Domains-Summary") & ")"
                End If
                If Len(strCommand) > 0 Then
                    cn.Execute(strCommand, , 128S)
                End If
                rs.MoveNext()
            End While

            rs.Close()

            ' Non-summary tasks are copied only when tblScheduleMain still has that task. The
            ' option number comes from the row and is quoted, unlike the literal numbers in the
            ' earlier passes.
            rs.Open("Select [TaskName], [Domain Name], [Option Number] from " & StrTable & " Where [TaskName] <> " & modGlobal.objGlobal.Quotes("summary"), cn, 0, 1)
            While rs.State <> 0 AndAlso Not rs.EOF()
                If modGlobal.objGlobal.HasData("Select [TaskName] from tblScheduleMain where [TaskName] = " & modGlobal.objGlobal.Quotes(rs("TaskName").Value), strFile) Then
                    strCommand = strCom & ", [TaskName]) Values(" & modGlobal.objGlobal.Quotes(rs("Domain Name").Value) & ", " & modGlobal.objGlobal.Quotes(rs("Option Number").Value) & ", " & modGlobal.objGlobal.Quotes("Domains-Summary") & ", " & modGlobal.objGlobal.Quotes(rs("TaskName").Value) & ")"
                    cn.Execute(strCommand, , 128S)
                End If
                rs.MoveNext()
            End While

            cn.Close()

        End If

        rs = Nothing
        cn = Nothing
        Exit Sub
' Resume Next logs the failure and carries on at the next statement, so one failed insert does not
' stop the remaining rows. If the connection fails to open, cn.State is 0 and the passes are
' skipped.
ErrHandler:
        WriteToLog(Err.Number, Err.Description, "Datahandler", "MoveDomainScanSettingsToNewTable")
        Resume Next
    End Sub

    ''' <summary>
    ''' Moves host scan settings in two passes. Rows with a null TaskName are inserted without one;
    ''' rows with a TaskName are inserted with it only when tblScheduleMain still holds that task.
    ''' Every row gets the report name "Domains-Summary".
    ''' </summary>
    Private Sub MoveHostScanSettingsToNewTable(ByRef strFile As String, ByRef StrTable As String, ByRef strTargetTable As String)
        Dim cn, rs As Object
        Dim strCom, strCommand As String
        cn = CreateObject("ADODB.Connection")
        ' There is no Catch, so any failure goes back to the caller after the Finally block. This
        ' differs from the domain variant, which logs and continues.
        Try
        cn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strFile)

        If cn.State Then
            rs = CreateObject("ADODB.Recordset")

            strCom = "Insert into " & strTargetTable & "([Domain Name], [Host Name], [Report Name]"

            ' No CursorLocation is set here, so the recordset uses the connection's default cursor
            ' location, unlike the client-side cursor in the domain variant.
            rs.Open("Select [TaskName], [Domain Name], [Host Name] from " & StrTable & " where [TaskName] is null", cn, 0, 1)

            ' rs.State is checked because a recordset that failed to open would make the EOF loop
            ' meaningless.
            If rs.State Then
                While Not rs.EOF()
                    strCommand = strCom & ") Values(" & modGlobal.objGlobal.Quotes(rs("Domain Name").Value) & ", " & modGlobal.objGlobal.Quotes(rs("Host Name").Value) & ", " & modGlobal.objGlobal.Quotes("Domains-Summary") & ")"
                    cn.Execute(strCommand, , 128S)
                    rs.MoveNext()
                End While

                rs.Close()
            End If

            ' The same recordset object is reopened after the first pass closed it. Ordering by
            ' TaskName only affects the order of the inserts.
            rs.Open("Select [TaskName], [Domain Name], [Host Name] from " & StrTable & " where [TaskName] is not null order by [TaskName]", cn, 0, 1)

            If rs.State Then
                ' The column list is extended once for the whole pass, because every row selected
                ' here has a non-null TaskName.
                strCom = strCom & ", [TaskName]"
                While Not rs.EOF()
                    'Extra Check..Just in Case....We have Job Data
                    If modGlobal.objGlobal.HasData("Select [TaskName] from tblScheduleMain where [TaskName] = " & modGlobal.objGlobal.Quotes(rs("TaskName").Value), strFile) Then
                        strCommand = strCom & ") Values(" & modGlobal.objGlobal.Quotes(rs("Domain Name").Value) & ", " & modGlobal.objGlobal.Quotes(rs("Host Name").Value) & ", " & modGlobal.objGlobal.Quotes("Domains-Summary") & ", " & modGlobal.objGlobal.Quotes(rs("TaskName").Value) & ")"
                        cn.Execute(strCommand, , 128S)
                    End If
                    rs.MoveNext()
                End While

                rs.Close()
            End If

            cn.Close()

        End If
        Finally
            ' These calls run on both the normal path and the exception path, so a connection or
            ' recordset left open by a failed insert still goes through CloseIfOpen.
            CloseIfOpen(rs)
            CloseIfOpen(cn)
        End Try

        ' These lines run only when no exception escaped the Try block.
        rs = Nothing
        cn = Nothing

    End Sub

End Class
