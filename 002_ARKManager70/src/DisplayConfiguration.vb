' Builds SQL text for display-configuration reports on monitors and video adapters, and runs their
' data collection. A single data-handler object drives everything: its tab name selects the
' category and table, its domain limits the rows, and its resource and collection key identify the
' report. The query members only read from that handler. Collect either reuses stored results or
' clears them, then hands the connection settings to a ValroTro.DisplayConfiguration collector.
' The data handler must be set through GObj_DataHandler before any other member is used.
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
''' <summary>
''' The ProgId attribute gives COM clients a fixed name for creating this class.
''' </summary>
<System.Runtime.InteropServices.ProgId("DisplayConfiguration_NET.DisplayConfiguration")> Public Class DisplayConfiguration
    Const MODULE_NAME As String = "DisplayConfiguration"
    Private MObj_DataHandler As DataHandler
    Dim objConnectionMGR As Object
    Dim strConnectAsUserName As String
    Dim strConnectAsUserPassword As String
    ''' <summary>
    ''' Passed to the collector unchanged in Collect; this class never reads the value itself.
    ''' </summary>
    Dim iEnumMode As Integer

    Public Property EnumMode() As Integer
        Get
            EnumMode = iEnumMode
        End Get
        Set(ByVal Value As Integer)
            iEnumMode = Value
        End Set
    End Property

    Public Property ConnectAsUserName() As String
        Get
            ConnectAsUserName = strConnectAsUserName
        End Get
        Set(ByVal Value As String)
            strConnectAsUserName = Value
        End Set
    End Property

    Public Property ConnectAsUserPassword() As String
        Get
            ConnectAsUserPassword = strConnectAsUserPassword
        End Get
        Set(ByVal Value As String)
            strConnectAsUserPassword = Value
        End Set
    End Property

    Public WriteOnly Property ConnectionMGRObject() As Object
        Set(ByVal Value As Object)
            objConnectionMGR = Value
        End Set
    End Property

    ''' <summary>
    ''' Typed as Object but stored into a DataHandler field, so any other object type fails here at
    ''' assignment.
    ''' </summary>
    Public WriteOnly Property GObj_DataHandler() As Object
        Set(ByVal Value As Object)
            MObj_DataHandler = Value
        End Set
    End Property

    Public ReadOnly Property Categories() As String()
        Get
            ' These two strings are the only tab suffixes that From, Fields and Tables recognise.
            Dim Li_TempArr(1) As String
            Li_TempArr(0) = "Monitor Info"
            Li_TempArr(1) = "Video Adapter Info"
            Categories = VB6.CopyArray(Li_TempArr)
        End Get
    End Property

    Private ReadOnly Property From() As String
        Get
            On Error GoTo PROC_ERR
            Dim TEMP_STR As String
            ' Everything after the first hyphen of the tab name is used, so "Display-Monitor Info"
            ' gives "Monitor Info"; with no hyphen InStr returns 0 and the whole name is kept.
            TEMP_STR = VB.Mid(MObj_DataHandler.GStr_Tab, InStr(MObj_DataHandler.GStr_Tab, "-") + 1)
            Select Case TEMP_STR
                Case Is = "Monitor Info"
                    ' Rows are always limited to the handler's domain here, which is why Query
                    ' adds a user filter with " And " rather than " Where ".
                    From = " From [tblMonitorInfo]" & " Where [Domain Name]=" & Quotes(MObj_DataHandler.GStr_Domain)
                Case Is = "Video Adapter Info"
                    From = " From [tblVideoAdapterInfo]" & " Where [Domain Name]=" & Quotes(MObj_DataHandler.GStr_Domain)
                ' An unknown tab leaves the property as Nothing, which string concatenation in
                ' DefaultQuery and Query treats as empty.
                Case Else
                    'Do Nothing
            End Select
PROC_EXIT:
            Exit Property

PROC_ERR:
            ' After logging, Resume returns the value assigned so far, or Nothing if the error
            ' came first.
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "From")
            Resume PROC_EXIT
        End Get
    End Property

    Public ReadOnly Property Fields() As String
        Get
            On Error GoTo PROC_ERR
            Dim TEMP_STR As String
            TEMP_STR = VB.Mid(MObj_DataHandler.GStr_Tab, InStr(MObj_DataHandler.GStr_Tab, "-") + 1)
            Select Case TEMP_STR
                Case Is = "Monitor Info"
                    ' Column names must exist in tblMonitorInfo, the table that From selects for
                    ' the same tab.
                    Fields = "[Host Name]" & ", " & "[Monitor Name]" & ", " & "[DPI Setting]" & ", " & "[Screen Refresh Rate]" & ", " & "[Screen Resolution]" & ", " & "[Manufacturer]"
                Case Is = "Video Adapter Info"
                    Fields = "[Host Name]" & ", " & "[Adapter Name]" & ", " & "[Video Mode]" & ", " & "[Color Quality]" & ", " & "[Memory Size (MB)]" & ",  " & "[Driver Date]" & ", " & "[Driver Version]" & ", " & "[DAC Type]"
                Case Else
                    'Do Nothing
            End Select
PROC_EXIT:
            Exit Property

PROC_ERR:
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "Fields")
            Resume PROC_EXIT
        End Get
    End Property

    Public ReadOnly Property Tables() As String()
        Get
            On Error GoTo PROC_ERR
            Dim Tables_Arr() As String = Nothing
            Dim TEMP_STR As String
            TEMP_STR = VB.Mid(MObj_DataHandler.GStr_Tab, InStr(MObj_DataHandler.GStr_Tab, "-") + 1)
            Select Case TEMP_STR
                Case Is = "Monitor Info"
                    ' Each known category maps to exactly one table, so callers iterating to
                    ' UBound see one entry.
                    ReDim Tables_Arr(0)
                    Tables_Arr(0) = "[tblMonitorInfo]"
                Case Is = "Video Adapter Info"
                    ReDim Tables_Arr(0)
                    Tables_Arr(0) = "[tblVideoAdapterInfo]"
            End Select
            Tables = VB6.CopyArray(Tables_Arr)

PROC_EXIT:
            Exit Property

PROC_ERR:
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "Tables")
            Resume PROC_EXIT
        End Get
    End Property

    Private ReadOnly Property CustomFields() As String
        Get
            CustomFields = GetCustom(MObj_DataHandler)
        End Get
    End Property

    Private ReadOnly Property Filter() As String
        Get
            Filter = GetFilter(MObj_DataHandler)
        End Get
    End Property

    Public ReadOnly Property DefaultQuery() As String
        Get
            ' For the monitor tab and domain X this gives "Select  [Host Name], … [Manufacturer]
            ' From [tblMonitorInfo] Where [Domain Name]=" followed by X as quoted by Quotes.
            DefaultQuery = "Select  " + Fields + From()
        End Get
    End Property

    Public ReadOnly Property Query() As String
        Get
            Dim Li_Fields As String
            Dim Li_Filter As String
            Li_Fields = CustomFields
            ' A non-empty custom column list fully replaces the default columns instead of adding
            ' to them.
            If Len(Li_Fields) = 0 Then Li_Fields = Fields
            Li_Filter = Filter()
            ' A filter "[Host Name]='A'" becomes " And [Host Name]='A'", so it is combined with
            ' the domain condition.
            If Not (Len(Li_Filter) = 0) Then Li_Filter = " And " & Li_Filter
            Query = "Select  " + Li_Fields + From() + Li_Filter
        End Get
    End Property

    Public ReadOnly Property IsFiltered() As Boolean
        Get
            'Check if report has a potencial filter
            Dim Li_Filter As String
            Li_Filter = GetFilter(MObj_DataHandler)
            ' Len of the trimmed text converts to Boolean, so a filter of only spaces counts as
            ' not filtered, while Query, which does not trim, would still append it.
            If Len(Trim(Li_Filter)) Then
                IsFiltered = True
            Else
                IsFiltered = False
            End If
        End Get
    End Property

    Public ReadOnly Property IsCustomized() As Boolean
        Get
            'Check if report has a potencial customization
            Dim Li_Custom As String
            Li_Custom = GetCustom(MObj_DataHandler)
            If Len(Trim(Li_Custom)) Then
                IsCustomized = True
            Else
                IsCustomized = False
            End If
        End Get
    End Property

    Public Function Collect(ByRef strStatus As String, ByVal blnRefreshData As Boolean, ByRef lngWndHandle As Integer, Optional ByRef iScanOption As Short = 0, Optional ByVal strScanProfileName As String = "") As Boolean
        On Error GoTo ExceptionHandler
        Dim blnGridUse As Boolean
        ' A positive window handle means results go to a grid, and only then is the user asked
        ' about a cancelled collection.
        If lngWndHandle > 0 Then
            blnGridUse = True
        Else
            blnGridUse = False
        End If
        Dim i As Short
        Dim msgResult As MsgBoxResult
        Dim objDisplayConfiguration As Object
        Dim strSource As String
        Dim CollectionKey As String
        Dim CurrentReport As String
        With MObj_DataHandler
            ' Clears the grid's columns before any status check, so they are emptied even when
            ' stored data is reused.
            .GGrid.ColumnCount = 0
            CurrentReport = MObj_DataHandler.GStr_Resource
            CollectionKey = MObj_DataHandler.CollectionKey
            strSource = MObj_DataHandler.DbName(CurrentReport)
            ' True is set early so that every exit except the user's Cancel reports success; an
            ' error raised before this line returns False.
            Collect = True
            ' Without a refresh, a stored Error or Done status ends the call. A Cancelled status
            ' without a grid also ends it. Any other status jumps past the deletes to collect
            ' fresh data.
            If blnRefreshData = False Then
                strStatus = GetReportStatus(.GStr_Domain, CollectionKey, strSource, blnGridUse)
                If strStatus = "Error" Then Exit Function
                If strStatus = "Done" Then Exit Function
                If strStatus = "Cancelled" Then
                    If blnGridUse = False Then
                        Exit Function
                    End If
                    ' Yes falls through to the deletes below, so its collection starts from empty
                    ' tables. No keeps the old data, and Cancel makes Collect return False.
                    msgResult = MsgBox("The previous data collection was canceled." & vbCrLf & "Do you want to refresh data ?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, "SELLETO")
                    If msgResult = MsgBoxResult.Cancel Then
                        Collect = False
                        Exit Function
                    ElseIf msgResult = MsgBoxResult.No Then
                        Exit Function
                    ElseIf msgResult = MsgBoxResult.Yes Then
                    Else
                        GoTo GET_DATA
                    End If
                Else
                    GoTo GET_DATA
                End If
            End If
            ' On a refresh, or after Yes, every table of the current category is cleared of this
            ' domain's rows.
            For i = 0 To UBound(Tables)
                Zap(Tables(i), .DbName("."), "[Domain Name]=" + Quotes(.GStr_Domain))
            Next
            ' Also removes this domain's status row for the report, so the next GetReportStatus
            ' reflects only the new run.
            Zap("tblStatus", .DbName("."), "Src=" + Quotes(.GStr_Domain) + " And ReportName=" + Quotes(.CollectionKey))
GET_DATA:
            ' Late-bound collector; every property set below is forwarded from this object's own
            ' settings or from the data handler.
            objDisplayConfiguration = New ValroTro.DisplayConfiguration
            objDisplayConfiguration.Apppath = MObj_DataHandler.GStr_Path
            objDisplayConfiguration.DomainName = MObj_DataHandler.GStr_Domain
            objDisplayConfiguration.ConnectAsUser = ConnectAsUserName
            objDisplayConfiguration.ConnectAsPassword = ConnectAsUserPassword
            objDisplayConfiguration.ConnectionMGRObject = objConnectionMGR
            ' The error log file is placed under the handler's application path.
            objDisplayConfiguration.ErrorLogFileName = MObj_DataHandler.GStr_Path & "SELLETOErrorLog.Log"
            objDisplayConfiguration.EnumMode = EnumMode()
            objDisplayConfiguration.CollectData(CollectionKey, CurrentReport, CollectionKey, strSource, iScanOption, blnRefreshData, lngWndHandle, strScanProfileName)
        End With
PROC_EXIT:
        objDisplayConfiguration = Nothing
        On Error Resume Next
        ' Errors are ignored here so strStatus is refreshed after both successful and failed
        ' collections.
        strStatus = GetReportStatus(MObj_DataHandler.GStr_Domain, CollectionKey, strSource, blnGridUse)
        Exit Function
ExceptionHandler:
        ' Logs the failure and continues at PROC_EXIT, so the status is still re-read.
        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "Collect")
        Resume PROC_EXIT
    End Function
End Class
