' Builds the SQL text that reads one network-configuration tab for the current domain, and drives
' collection of that data. The tab name is taken from the data handler's GStr_Tab after its first
' dash. From, Fields and Tables each map that name to one table and column list, and Query then
' layers the handler's custom field list and filter on top. Collect checks the saved report status
' and clears the domain's old rows and status entry. It then hands the handler's path and domain,
' plus the credentials, connection manager and enum mode, to a late-bound collector, and re-reads
' the status. The data handler must be assigned before any of these members is used.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility

<ProgId("NetworkConfiguration_NET.NetworkConfiguration")> Public Class NetworkConfiguration

    Const MODULE_NAME As String = "NetworkConfiguration"

    ''' <summary>
    ''' Shared by every query property and by Collect; it is set only through GObj_DataHandler, so
    ''' it stays Nothing until that setter runs.
    ''' </summary>
    Private MObj_DataHandler As DataHandler
    ''' <summary>
    ''' Never read here except to be handed to the collector object in Collect.
    ''' </summary>
    Private objConnectionMGR As Object

    Private strConnectAsUserName As String
    Private strConnectAsUserPassword As String
    ''' <summary>
    ''' Copied onto the collector in Collect as its EnumMode; its meaning is left to that object.
    ''' </summary>
    Private iEnumMode As Integer

    Property EnumMode() As Integer
        Get
            EnumMode = iEnumMode
        End Get
        Set(ByVal Value As Integer)
            iEnumMode = Value
        End Set
    End Property

    Property ConnectAsUserName() As String
        Get
            ConnectAsUserName = strConnectAsUserName
        End Get
        Set(ByVal Value As String)
            strConnectAsUserName = Value
        End Set
    End Property

    Property ConnectAsUserPassword() As String
        Get
            ConnectAsUserPassword = strConnectAsUserPassword
        End Get
        Set(ByVal Value As String)
            strConnectAsUserPassword = Value
        End Set
    End Property

    WriteOnly Property ConnectionMGRObject()
        Set(ByVal Value)
            objConnectionMGR = Value
        End Set
    End Property


    WriteOnly Property GObj_DataHandler()
        Set(ByVal Value)
            MObj_DataHandler = Value
        End Set
    End Property

    ''' <summary>
    ''' These four names are the exact strings matched by the Select Case blocks in From, Fields and
    ''' Tables, so renaming one here without them leaves that tab producing empty SQL.
    ''' </summary>
    ReadOnly Property Categories() As String()
        Get
            Dim arrstrCategory(3) As String

            arrstrCategory(0) = "IP Configuration"
            arrstrCategory(1) = "Login Profiles"
            arrstrCategory(2) = "Network Adapters"
            arrstrCategory(3) = "Network Protocols"

            Categories = CType(VB6.CopyArray(arrstrCategory), String())

        End Get
    End Property

    Private ReadOnly Property From() As String
        Get
            On Error GoTo Err_Renamed

            Dim strTab As String

            ' Takes the text after the first dash: for GStr_Tab "NetworkConfigurations-Login
            ' Profiles", InStr gives 22 and Mid from 23 returns "Login Profiles"; with no dash
            ' InStr is 0 and the whole string is used.
            strTab = Mid(MObj_DataHandler.GStr_Tab, InStr(MObj_DataHandler.GStr_Tab, "-") + 1)

            ' A tab name outside the four cases leaves From as an empty string; each clause starts
            ' with a space so it can be appended directly after the field list.
            Select Case strTab
                Case "IP Configuration"
                    From = " From [tblIPConfiguration] Where [Domain Name]=" & Quotes(MObj_DataHandler.GStr_Domain)

                Case "Login Profiles"
                    From = " From [tblLoginProfiles] Where [Domain Name]=" & Quotes(MObj_DataHandler.GStr_Domain)

                Case "Network Adapters"
                    From = " From [tblNetworkAdapter] Where [Domain Name]=" & Quotes(MObj_DataHandler.GStr_Domain)

                Case "Network Protocols"
                    From = " From [tblNetworkProtocols] Where [Domain Name]=" & Quotes(MObj_DataHandler.GStr_Domain)

            End Select

            Exit Property
Err_Renamed:
            ' On error the name is logged and the property returns whatever was assigned before
            ' the failure, normally an empty string.
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "From")
        End Get
    End Property

    ReadOnly Property Fields() As String
        Get
            On Error GoTo Err_Renamed

            Dim strTab As String

            strTab = Mid(MObj_DataHandler.GStr_Tab, InStr(MObj_DataHandler.GStr_Tab, "-") + 1)

            ' Column lists are per tab and every one starts with [Host Name]; an unmatched tab
            ' yields an empty list.
            Select Case strTab
                Case "IP Configuration"
                    Fields = "[Host Name], [Network Adapter Name], [IP Address], [Subnet Mask], [DHCP Enabled], [Default Gateway], [DHCP Server], [DNS Servers], [DNS Domain], [DHCP Lease Obtained], [DHCP Lease Expires]" 'Querying all the fields

                Case "Login Profiles"
                    Fields = "[Host Name], [Account Name], [Last Logon to Computer]"

                Case "Network Adapters"
                    Fields = "[Host Name], [Adapter Name], [Adapter Type],[Adapter ID], [Description], [Physical Address]"

                Case "Network Protocols"
                    Fields = "[Host Name], [Protocol Name], [Description], [Installed Date]"

            End Select

            Exit Property
Err_Renamed:
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "Fields")
        End Get
    End Property

    ReadOnly Property Tables() As String()
        Get
            On Error GoTo Err_Renamed

            Dim strTab As String, astrTables() As String

            strTab = Mid(MObj_DataHandler.GStr_Tab, InStr(MObj_DataHandler.GStr_Tab, "-") + 1)

            ' Each tab maps to exactly one table, but an array is returned so Collect can loop
            ' over it.
            Select Case strTab
                Case "IP Configuration"
                    ReDim astrTables(0)
                    astrTables(0) = "[tblIPConfiguration]"

                Case "Login Profiles"
                    ReDim astrTables(0)
                    astrTables(0) = "[tblLoginProfiles]"

                Case "Network Adapters"
                    ReDim astrTables(0)
                    astrTables(0) = "[tblNetworkAdapter]"

                Case "Network Protocols"
                    ReDim astrTables(0)
                    astrTables(0) = "[tblNetworkProtocols]"

            End Select

            Tables = CType(VB6.CopyArray(astrTables), String())

            Exit Property
Err_Renamed:
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "Tables")
        End Get
    End Property

    Private ReadOnly Property CustomFields() As String
        Get
            CustomFields = GetCustom(MObj_DataHandler)
        End Get
    End Property

    Private ReadOnly Property Filter_Renamed() As String
        Get
            Filter_Renamed = GetFilter(MObj_DataHandler)
        End Get
    End Property

    ReadOnly Property DefaultQuery() As String
        Get
            ' Ignores custom fields and filter; for the Network Protocols tab it yields "Select
            ' [Host Name], [Protocol Name], [Description], [Installed Date] From
            ' [tblNetworkProtocols] Where [Domain Name]=" followed by the quoted domain.
            DefaultQuery = "Select  " & Fields & From
        End Get
    End Property

    ReadOnly Property Query() As String
        Get

            Dim strFields As String, strCriteria As String

            strFields = CustomFields
            ' The custom field list replaces the tab's default columns only when it is non-empty.
            If Len(strFields) = 0 Then strFields = Fields

            strCriteria = Filter_Renamed
            ' From already ends in a Where clause, so the filter is joined with And; a filter of
            ' [Host Name]='PC1' gives "... Where [Domain Name]=<domain> And [Host Name]='PC1'".
            If Not Len(strCriteria) = 0 Then strCriteria = " And " & strCriteria

            Query = "Select  " & strFields & From & strCriteria

        End Get
    End Property

    ReadOnly Property IsFiltered() As Boolean
        Get

            Dim strTmp As String

            strTmp = GetFilter(MObj_DataHandler)

            ' The text is trimmed first, so a whitespace-only filter counts as no filter.
            If Len(VB.Trim$(strTmp)) <> 0 Then
                IsFiltered = True
            Else
                IsFiltered = False
            End If

        End Get
    End Property

    ReadOnly Property IsCustomized() As Boolean
        Get

            Dim strTmp As String

            strTmp = GetCustom(MObj_DataHandler)

            ' As with IsFiltered, a whitespace-only custom field list counts as not customized.
            If Len(VB.Trim$(strTmp)) <> 0 Then
                IsCustomized = True
            Else
                IsCustomized = False
            End If

        End Get
    End Property

    ''' <summary>
    ''' Returns False only when the user cancels the refresh prompt or when an error is raised
    ''' before the result is first set to True; otherwise True, with the latest report status left
    ''' in strStatus.
    ''' </summary>
    Function Collect(ByRef strStatus As String, ByVal blnRefreshData As Boolean, ByRef lngWndHandle As Integer, Optional ByRef iScanOption As Short = 0, Optional ByVal strScanProfileName As String = "") As Boolean
        On Error GoTo Err_Renamed

        Dim blnShowdata As Boolean

        Dim iLoop As Short
        Dim iMsgReturn As MsgBoxResult
        Dim objNWC As Object
        Dim strDbName As String, strKey As String, strResource As String

        ' A positive window handle marks an interactive run; only then may the user be prompted,
        ' and the flag is also passed to GetReportStatus.
        If lngWndHandle > 0 Then
            blnShowdata = True
        Else
            blnShowdata = False
        End If

        With MObj_DataHandler
            ' Clears the grid's columns before any data is fetched.
            .GGrid.ColumnCount = 0
            strResource = MObj_DataHandler.GStr_Resource
            strKey = MObj_DataHandler.CollectionKey()
            strDbName = MObj_DataHandler.DbName(strResource)

            Collect = True

            ' A forced refresh skips the status check and goes straight to clearing and
            ' recollecting.
            If blnRefreshData Then GoTo CollectData

            strStatus = GetReportStatus(MObj_DataHandler.GStr_Domain, strKey, strDbName, blnShowdata)

            ' Error or Done returns True with no new collection, Cancelled does the same when not
            ' interactive, and any other status goes on to collect.
            Select Case strStatus
                Case "Error"
                    Exit Function
                Case "Done"
                    Exit Function
                Case "Cancelled"
                    If blnShowdata = False Then Exit Function

                    iMsgReturn = MsgBox("The previous data collection was canceled." & vbNewLine & "Do you want to refresh data ?", MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question, gCStrProductShortName)

                    ' Cancel returns False, No returns True without collecting, and Yes or any
                    ' other answer falls through to CollectData.
                    Select Case iMsgReturn
                        Case MsgBoxResult.Cancel
                            Collect = False
                            Exit Function
                        Case MsgBoxResult.No
                            Exit Function
                        Case MsgBoxResult.Yes
                        Case Else
                            GoTo CollectData
                    End Select
                Case Else
                    GoTo CollectData
            End Select

CollectData:
            ' Each table of the current tab is passed to Zap with a condition on this domain,
            ' using DbName(".") rather than strDbName, before new data is gathered.
            For iLoop = 0 To UBound(Me.Tables)
                Zap(Me.Tables(iLoop), MObj_DataHandler.DbName("."), "[Domain Name]=" & Quotes(MObj_DataHandler.GStr_Domain))
            Next

            ' Status rows are matched by Src equal to the domain and ReportName equal to the
            ' collection key.
            Zap("tblStatus", MObj_DataHandler.DbName("."), "Src=" & Quotes(MObj_DataHandler.GStr_Domain) & " And ReportName=" & Quotes(MObj_DataHandler.CollectionKey))

GetInfo:

            ' Late-bound collector; Option Strict Off lets the property and method calls below
            ' resolve at run time.
            objNWC = New ValroTro.NetworkConfiguration

            With objNWC

                ' All settings are copied before CollectData, which receives the key twice along
                ' with the resource, database name, scan option, refresh flag, window handle and
                ' scan profile.
                .Apppath = MObj_DataHandler.GStr_Path
                .DomainName = MObj_DataHandler.GStr_Domain

                .ConnectAsUser = Me.ConnectAsUserName
                .ConnectAsPassword = Me.ConnectAsUserPassword
                .ConnectionMGRObject = objConnectionMGR
                .ErrorLogFileName = MObj_DataHandler.GStr_Path & ERROR_LOG_FILE_NAME
                .EnumMode = EnumMode

                .CollectData(strKey, strResource, strKey, strDbName, iScanOption, blnRefreshData, lngWndHandle, strScanProfileName)

            End With

            .GGrid.ColumnCount = 0

NextItem:
        End With

GetStatus:
        ' Reached both normally and from the error handler; On Error Resume Next keeps a failure
        ' while re-reading the status from jumping back into the handler.
        objNWC = Nothing
        On Error Resume Next

        strStatus = GetReportStatus(MObj_DataHandler.GStr_Domain, strKey, strDbName, blnShowdata)

        Exit Function
Err_Renamed:
        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "Collect")
        ' Resuming at GetStatus means the collector is released and strStatus refreshed even after
        ' a failure.
        Resume GetStatus
    End Function

End Class
