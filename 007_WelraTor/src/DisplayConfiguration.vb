' Builds the SQL that lists monitor and video adapter data for the current domain, and runs the
' collection of that data through an IxtaVik.DisplayConfiguration object. A DataHandler must be
' assigned through GObj_DataHandler before any query property or Collect is used, since they all
' read the selected tab, domain, path and table timestamp from it. The tab text after its first
' "-" selects the table and column list used by Fields, From and Tables. The Jet or SQL Server
' back end decides whether table names are bare or qualified with the database name and a
' timestamped prefix. Collect checks the stored report status, may delete the domain's old rows,
' then copies this object's connection and scan settings onto the collector and reads the status
' again.
Imports System.Runtime.InteropServices
Imports SELLETOCommon.mGlob
Imports SELLETOCommon.ADConnectionManager
Imports WelraTor.clsunit
Imports IxtaVik
Imports SELLETOCommon
Imports WelraTor.Enumerations

''' <summary>
''' The ProgId attribute registers the class for COM clients under this name.
''' </summary>
<ProgId("DisplayConfiguration_NET.DisplayConfiguration")> Public Class DisplayConfiguration

#Region "-- Variables Declarations --"
    Private Const cClassName As String = "DisplayConfiguration"

    ''' <summary>
    ''' Shared source of tab, domain, path, timestamp and grid; every query property and Collect
    ''' dereferences it, so it must be set first.
    ''' </summary>
    Private MObj_DataHandler As DataHandler
    ''' <summary>
    ''' Never read here except to be handed unchanged to the collector in Collect.
    ''' </summary>
    Private pGobj_ConnectionMGR As Object
    Private pUname As String
    Private pUname_Pw As String
    Private pScanOption As Integer
    Private pPingEnable As Boolean
    Private pSrvEnable As Boolean
    Private pMachEnable As Boolean

#End Region

#Region "-- Properties Declarations --"

    ''' <summary>
    ''' Takes any object but stores it in a DataHandler field, so the value is converted to
    ''' DataHandler at assignment.
    ''' </summary>
    Public WriteOnly Property GObj_DataHandler() As Object
        Set(ByVal value As Object)
            MObj_DataHandler = value
        End Set
    End Property

    ''' <summary>
    ''' Specifies if the module DC is enabled or disabled
    ''' </summary>
    Public Property DC() As Boolean
        Get
            Return pPingEnable
        End Get
        Set(ByVal Value As Boolean)
            pPingEnable = Value
        End Set
    End Property

    ''' <summary>
    ''' Specifies if the module Servers is enabled or disabled
    ''' </summary>
    Public Property Servers() As Boolean
        Get
            Return pSrvEnable
        End Get
        Set(ByVal Value As Boolean)
            pSrvEnable = Value
        End Set
    End Property

    ''' <summary>
    ''' Specifies if the module Computers is enabled or disabled
    ''' </summary>
    Public Property Computers() As Boolean
        Get
            Return pMachEnable
        End Get
        Set(ByVal Value As Boolean)
            pMachEnable = Value
        End Set
    End Property

    Public Property EnumMode() As Integer
        Get
            Return pScanOption
        End Get
        Set(ByVal Value As Integer)
            pScanOption = Value
        End Set
    End Property


    Public Property ConnectAsUserName() As String
        Get
            Return pUname
        End Get
        Set(ByVal Value As String)
            pUname = Value
        End Set
    End Property

    ''' <summary>
    ''' Provides the password for the Username to be used to connect to the remote computer
    ''' </summary>
    Public Property ConnectAsUserPassword() As String
        Get
            Return pUname_Pw
        End Get
        Set(ByVal Value As String)
            pUname_Pw = Value
        End Set
    End Property

    ''' <summary>
    ''' Provides the connection object to the DB
    ''' </summary>
    Public WriteOnly Property ConnectionMGRObject() As Object
        Set(ByVal Value As Object)
            pGobj_ConnectionMGR = Value
        End Set
    End Property

    '''<summary>
    ''' Displays the categories found
    ''' </summary>
    Public ReadOnly Property Categories() As String()
        Get
            ' Fixed two-entry list; Fields, From and Tables match these same strings after
            ' stripping the tab prefix.
            Dim arrCategories(1) As String
            arrCategories(0) = "Monitor Info"
            arrCategories(1) = "Video Adapter Info"
            Return CType(arrCategories.Clone, String())
        End Get
    End Property

    ' From portion of the query mgr
    Private ReadOnly Property From() As String
        Get
            On Error GoTo rError

            Dim strFrom As String
            Dim strTableList() As String

            ' Keeps the text after the first "-" in GStr_Tab, e.g. "Display-Monitor Info" gives
            ' "Monitor Info". With no "-", InStr returns 0, Mid starts at 1 and the whole tab text
            ' is used.
            strFrom = Mid(MObj_DataHandler.GStr_Tab, InStr(MObj_DataHandler.GStr_Tab, "-") + 1)

            Select Case strFrom
                Case "Monitor Info"
                    ' Jet tables are named as they are; for SQL Server the table becomes
                    ' [db].dbo.[prefix+name], with the prefix from GetSQLTablesPrefixName for
                    ' "DisplayConfigurations" and the handler's table timestamp.
                    If ADConnectionManager.BackEndDatabase = DBType.Jet Then
                        ' Every variant already ends in a Where on the domain name, which is why
                        ' Query joins any filter with " And ".
                        Return " From [tblMonitorInfo] Where [Domain Name]=" & Quotes(MObj_DataHandler.GStr_Domain)
                    Else
                        Return " From [" & ADConnectionManager.GetSQLDBName & "]" & ".dbo." & "[" & GetSQLTablesPrefixName("DisplayConfigurations", MObj_DataHandler.Gstr_TableTimeStamp) & "tblMonitorInfo] Where [Domain Name]=" & Quotes(MObj_DataHandler.GStr_Domain)
                    End If
                Case "Video Adapter Info"
                    If ADConnectionManager.BackEndDatabase = DBType.Jet Then
                        Return " From [tblVideoAdapterInfo] Where [Domain Name]=" & Quotes(MObj_DataHandler.GStr_Domain)
                    Else
                        Return " From [" & ADConnectionManager.GetSQLDBName & "]" & ".dbo." & "[" & GetSQLTablesPrefixName("DisplayConfigurations", MObj_DataHandler.Gstr_TableTimeStamp) & "tblVideoAdapterInfo] Where [Domain Name]=" & Quotes(MObj_DataHandler.GStr_Domain)
                    End If
            End Select

            ' A tab title that matches neither category gives an empty From clause.
            Return ""

' After logging, the getter ends without a Return, so it yields Nothing when an error occurs.
rError:
            WriteToLog(Err.Number, Err.Description, "DisplayConfiguration", "From")
        End Get
    End Property

    ''' <summary>
    ''' Generate part of the query to display Fields
    ''' </summary>
    Public ReadOnly Property Fields() As String
        Get
            On Error GoTo rError

            Dim strFields As String
            Dim strTitle As String
            Dim strTableList() As String

            strTitle = Mid(MObj_DataHandler.GStr_Tab, InStr(MObj_DataHandler.GStr_Tab, "-") + 1)

            Select Case strTitle
                Case "Monitor Info"
                    ' Names are bracketed because they contain spaces; Host Name comes first in
                    ' both lists.
                    Return "[Host Name], [Monitor Name], [DPI Setting], [Screen Refresh Rate], [Screen Resolution], [Manufacturer]"
                Case "Video Adapter Info"
                    Return "[Host Name], [Adapter Name], [Video Mode], [Color Quality], [Memory Size (MB)],  [Driver Date], [Driver Version], [DAC Type]"
            End Select
            Return ""

rError:
            WriteToLog(Err.Number, Err.Description, "DisplayConfiguration", "Fields")
        End Get
    End Property

    ''' <summary>
    ''' Gives one bracketed, prefixed table name for the current tab; Collect loops over it to
    ''' delete the domain's old rows.
    ''' </summary>
    Public ReadOnly Property Tables() As String()
        Get
            On Error GoTo rError

            Dim strTitle As String
            Dim arrTables() As String = Nothing

            strTitle = Mid(MObj_DataHandler.GStr_Tab, InStr(MObj_DataHandler.GStr_Tab, "-") + 1)

            Select Case strTitle
                Case "Monitor Info"
                    ReDim arrTables(0)
                    arrTables(0) = "[" & GetSQLTablesPrefixName("DisplayConfigurations", MObj_DataHandler.Gstr_TableTimeStamp) & "tblMonitorInfo]"

                Case "Video Adapter Info"
                    ReDim arrTables(0)
                    arrTables(0) = "[" & GetSQLTablesPrefixName("DisplayConfigurations", MObj_DataHandler.Gstr_TableTimeStamp) & "tblVideoAdapterInfo]"
            End Select

            Return CType(arrTables.Clone, String())

rError:
            WriteToLog(Err.Number, Err.Description, "DisplayConfiguration", "Tables")
        End Get
    End Property

    Private ReadOnly Property Custom() As String
        Get
            ' An empty result means no custom column list is stored, and Query then uses Fields.
            Return GetCustom(MObj_DataHandler)
        End Get
    End Property

    Private ReadOnly Property Filter() As String
        Get
            Return GetFilter(MObj_DataHandler)
        End Get
    End Property

    Public ReadOnly Property DefaultQuery() As String
        Get
            ' Ignores any custom columns and filter and uses the full column list for the tab.
            Return "Select  " & Me.Fields & From
        End Get
    End Property

    Public ReadOnly Property Query() As String
        Get
            Dim strCustom As String = Custom

            ' With no custom list stored, this falls back to the standard column list for the tab.
            If Len(strCustom) = 0 Then
                strCustom = Me.Fields
            End If
            Dim strFilter As String = Filter
            ' A non-zero length counts as True. E.g. filter "[Host Name]='A'" gives "... Where
            ' [Domain Name]=<quoted domain> And [Host Name]='A'".
            If Len(strFilter) Then
                strFilter = " And " & strFilter
            End If
            Return "Select  " & strCustom & From & strFilter
        End Get
    End Property

    Public ReadOnly Property IsFiltered() As Boolean
        Get
            Dim strFilter As String = GetFilter(MObj_DataHandler)
            ' The length of the trimmed text counts as True when non-zero, so a filter made only
            ' of spaces counts as none here, even though Query would still append it.
            If Len(Trim(strFilter)) Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public ReadOnly Property IsCustomized() As Boolean
        Get
            Dim strCustom As String = GetCustom(MObj_DataHandler)
            If Len(Trim(strCustom)) Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property
#End Region

#Region "--|> Method Declarations <|--"

    ''' <summary>
    ''' Collect the properties of either monitors or video adapters on servers or computers managed by SELLETO
    ''' </summary>
    Public Function Collect(ByRef strStatus As String, ByVal blnRefreshData As Boolean, ByRef lngWndHandle As Integer, Optional ByRef iScanOption As Short = 0, Optional ByVal strScanProfileName As String = "", Optional ByRef GeneratedDate As String = "") As Boolean
        ' Any run-time error is logged and execution resumes at CloseObject, where the status is
        ' read again.
        On Error GoTo Err_Collect

        Dim blnEnableProgress As Boolean
        Dim iRtn As Short
        Dim i As Short
        Dim objDC As Object
        Dim strDestinationName As String
        Dim strKey As String
        Dim strResource As String
        Dim answer As MsgBoxResult

        ' A positive window handle turns on progress reporting and permits the user prompt below.
        If lngWndHandle > 0 Then
            blnEnableProgress = True
        Else
            blnEnableProgress = False
        End If

        With MObj_DataHandler
            .GGrid.ColumnCount = 0
            strResource = MObj_DataHandler.GStr_Resource
            strKey = MObj_DataHandler.CollectionKey

            ' Jet uses the per-resource database file from DbName; SQL Server uses
            ' SingleSQLDbName.
            strDestinationName = CType(IIf(ADConnectionManager.BackEndDatabase = DBType.Jet, MObj_DataHandler.DbName(strResource), MObj_DataHandler.SingleSQLDbName(strResource)), String)

            ' The result stays True unless the user picks Cancel at the prompt.
            Collect = True

            ' A refresh skips the status check and the deletion of old rows, and goes straight to
            ' collection.
            If blnRefreshData = True Then
                GoTo CollectData
            End If

            ' Reads the previous collection status for this domain and key. "Error" and "Done"
            ' return here with existing data kept; any status not listed goes straight to
            ' collection.
            strStatus = GetReportStatus(.GStr_Domain, strKey, strDestinationName, blnEnableProgress, MObj_DataHandler.GetTableResName(strResource), GeneratedDate, MObj_DataHandler.Gstr_TableTimeStamp)

            If strStatus = "Error" Then
                Exit Function
            ElseIf strStatus = "Done" Then
                Exit Function
            ElseIf strStatus = "Cancelled" Then
                ' Without a progress window no prompt is shown, and a cancelled run is left as it
                ' is.
                If blnEnableProgress = False Then
                    Exit Function
                End If

                answer = MsgBox("The previous data collection was canceled." & vbCrLf & "Do you want to refresh data ?", MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question, "SELLETO")

                ' Cancel returns False; No returns True without collecting; any answer other than
                ' Yes collects without deleting; Yes falls through to the deletion below and then
                ' collects.
                If answer = MsgBoxResult.Cancel Then
                    Collect = False
                    Exit Function
                ElseIf answer = MsgBoxResult.No Then
                    Exit Function
                ElseIf answer <> MsgBoxResult.Yes Then
                    GoTo CollectData
                End If
            Else
                GoTo CollectData
            End If

            ' Reached only after a Yes answer. It removes this domain's rows from each table, then
            ' its status row, so the new collection starts from nothing.
            For i = 0 To UBound(Tables)
                If ADConnectionManager.BackEndDatabase = DBType.Jet Then
                    Zap(Tables(i), .DbName("."), "[Domain Name]=" & Quotes(.GStr_Domain))
                Else
                    ZapSQLTable(Tables(i), .SingleSQLDbName("."), "[Domain Name]=" & Quotes(.GStr_Domain))
                End If
            Next i

            ' The status row is matched on Src and ReportName, that is, the domain and the
            ' collection key.
            If ADConnectionManager.BackEndDatabase = DBType.Jet Then
                Zap("tblStatus", .DbName("."), "Src=" & Quotes(.GStr_Domain) & " And ReportName=" & Quotes(.CollectionKey))
            Else
                ZapSQLTable(GetSQLTablesPrefixName("DisplayConfigurations", MObj_DataHandler.Gstr_TableTimeStamp) & "tblStatus", .SingleSQLDbName("."), "Src=" & Quotes(.GStr_Domain) & " And ReportName=" & Quotes(.CollectionKey))
            End If

CollectData:
            ' A new collector is created for each run and set up wholly from this object's
            ' properties and the handler before CollectData is called.
            objDC = New IxtaVik.DisplayConfiguration

            objDC.Apppath = MObj_DataHandler.GStr_Path
            objDC.DomainName = MObj_DataHandler.GStr_Domain
            objDC.ConnectAsUser = ConnectAsUserName
            objDC.ConnectAsPassword = ConnectAsUserPassword
            objDC.ConnectionMGRObject = pGobj_ConnectionMGR
            objDC.ErrorLogFileName = MObj_DataHandler.GStr_Path & "SELLETOErrorLog.Log"
            objDC.EnumMode = EnumMode
            objDC.DC = DC
            objDC.Servers = Servers
            objDC.Computers = Computers
            objDC.TimeStamp = MObj_DataHandler.Gstr_TableTimeStamp

            ' strKey is passed as both the first and the third argument.
            objDC.CollectData(strKey, strResource, strKey, strDestinationName, iScanOption, blnRefreshData, lngWndHandle, strScanProfileName)

            'Call strRstatus after fininshing the Data collection.
        End With

' Reached both on normal completion and from the error handler, so strStatus is read again after
' the attempt in either case.
CloseObject:
        objDC = Nothing

        strStatus = GetReportStatus((MObj_DataHandler.GStr_Domain), strKey, strDestinationName, blnEnableProgress, MObj_DataHandler.GetTableResName(strResource), GeneratedDate, MObj_DataHandler.Gstr_TableTimeStamp)

        Exit Function
Err_Collect:
        WriteToLog(Err.Number, Err.Description, cClassName, "Collect")
        ' Resume clears the error state and continues at CloseObject.
        Resume CloseObject
    End Function

#End Region

End Class
