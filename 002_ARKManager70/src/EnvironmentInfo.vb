' Builds the SQL for the environment-information report of the current domain and runs a
' synchronous collection of that data through an external collector object. GObj_DataHandler must
' be set before any other member is used, because every query part, table name and collection
' setting is read from that handler. From, Fields and Tables each derive a subtab from the
' handler's tab text, and only the subtab "Summary" produces values. Query is the default query
' with custom fields and a filter applied. Collect checks the stored report status, may clear old
' rows, configures the collector, runs it, and then reads the status again for the caller.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility.VB6
Public Class EnvironmentInfo

    'EnvironmentInfo Module
    '<DO-NOT-LOCALIZE>
    Const MODULE_NAME As String = "EnvironmentInfo"
    '</DO-NOT-LOCALIZE>

    'Object implementation.

    'Data handler
    Dim MObj_DataHandler As DataHandler    'Data handler

    'Connection Manager
    Dim objConnectionMGR As Object          'Connection Manager Object

    'User Name of the user to connect with
    Private strConnectAsUserName As String

    'Password of the user name
    Private strConnectAsUserPassword As String

    'Enumeration Mode
    Private iEnumMode As Integer

    ''' <summary>
    ''' Stored here and copied unchanged into the collector's EnumMode in Collect; this class gives
    ''' the value no meaning of its own.
    ''' </summary>
    Public Property EnumMode() As Integer
        Get
            EnumMode = iEnumMode
        End Get
        Set(ByVal Value As Integer)
            iEnumMode = Value
        End Set
    End Property

    'Name of the user to connect with
    Public Property ConnectAsUserName() As String
        Get
            ConnectAsUserName = strConnectAsUserName
        End Get
        Set(ByVal Value As String)
            ' Kept as plain text and handed to the collector as ConnectAsUser when Collect runs.
            strConnectAsUserName = Value
        End Set
    End Property

    'Name of the user's password 
    Public Property ConnectAsUserPassword() As String
        Get
            ConnectAsUserPassword = strConnectAsUserPassword
        End Get
        Set(ByVal Value As String)
            strConnectAsUserPassword = Value
        End Set
    End Property

    'ARKConnection Manager object for managing connections
    WriteOnly Property ConnectionMGRObject() As Object
        Set(ByVal Value As Object)
            ' Late-bound and passed through unchanged to the collector's ConnectionMGRObject; this
            ' class never calls it.
            objConnectionMGR = Value
        End Set
    End Property

    '
    'GObj_DataHandler property.
    '
    WriteOnly Property GObj_DataHandler() As Object
        Set(ByVal NewValue As Object)
            ' The parameter is typed Object, but the field is a DataHandler. With Option Strict
            ' Off the conversion happens at run time, so a value of another type fails here
            ' instead of later.
            MObj_DataHandler = NewValue
        End Set
    End Property

    'Categories of data in resource
    ReadOnly Property Categories() As String()
        Get
            Dim Result As String()

            'Only _Summary data
            ReDim Result(0) : Result(0) = "Summary"

            'Return - End of get Categories
            Return CopyArray(Result)
        End Get
    End Property

    Private ReadOnly Property From() As String
        Get
            Dim LStr_SubTab As String   'Subtab

            On Error GoTo LocalError
            ' The subtab is the text after the first hyphen, so "Environment-Summary" gives
            ' "Summary". With no hyphen, InStr returns 0 and Mid starts at 1, so the whole tab
            ' text is compared.
            LStr_SubTab = Mid(MObj_DataHandler.GStr_Tab, InStr(MObj_DataHandler.GStr_Tab, "-", vbTextCompare) + 1)

            'According to the subtab
            Select Case LStr_SubTab

                'Summary
                Case "Summary"
                    ' The Where clause already limits rows to the current domain, which is why
                    ' Query joins any filter with " And ". For any subtab other than Summary this
                    ' property returns Nothing, and the queries built from it then have no From
                    ' clause.
                    Return " From [tblEnvironmentInfo] Where [Domain Name]=" & Quotes(MObj_DataHandler.GStr_Domain)

            End Select

            ' Leaves before the error handler so that a normal pass does not log anything.
            Exit Property

            '************************************************************************************************************************************************************

LocalError:
            '<LOG-EVENT>
            'Log an unexpected error
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "From")
            '</LOG-EVENT>

        End Get
    End Property

    'Default fields of the requested category
    Public ReadOnly Property Fields() As String
        Get
            Dim LStr_SubTab As String   'Subtab

            On Error GoTo LocalError
            LStr_SubTab = Mid(MObj_DataHandler.GStr_Tab, InStr(MObj_DataHandler.GStr_Tab, "-", vbTextCompare) + 1)

            'According to the subtab
            Select Case LStr_SubTab

                'Summary
                Case "Summary"
                    ' These column names must match tblEnvironmentInfo. The same string is used in
                    ' DefaultQuery and whenever no custom field list is set.
                    Fields = "[Host Name],[OS],[System Drive],[System Root],[Temp(System)],[Tmp(System)],[Path Extension],[Path],[Default User Domain] ,[User DNS Domain],[Common Program Files],[Program Files],[All Users APP Data],[All User Profile],[Command Prompt Location]"
                    Exit Property

            End Select

            Exit Property

            '************************************************************************************************************************************************************

LocalError:
            '<LOG-EVENT>
            'Log an unexpected error
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "Fields")
            '</LOG-EVENT>

        End Get
    End Property

    'Tables that are affected by this Report
    Public ReadOnly Property Tables() As String()
        Get
            Dim LStr_SubTab As String   'Subtab
            Dim Result As String() = Nothing     'Tables

            On Error GoTo LocalError
            LStr_SubTab = Mid(MObj_DataHandler.GStr_Tab, InStr(MObj_DataHandler.GStr_Tab, "-", vbTextCompare) + 1)

            'According to the subtab
            Select Case LStr_SubTab

                'Summary
                Case "Summary" : ReDim Result(0) : Result(0) = "[tblEnvironmentInfo]"

            End Select

            'Return
            Tables = CopyArray(Result)
            ' If an error occurs here, it is logged and the property returns its default value of
            ' Nothing.
            Exit Property

            '************************************************************************************************************************************************************

LocalError:
            '<LOG-EVENT>
            'Log an unexpected error
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "Tables")
            '</LOG-EVENT>

        End Get
    End Property

    'Customized fields of the requested category
    Private ReadOnly Property CustomFields() As String
        Get
            'Return
            CustomFields = GetCustom(MObj_DataHandler)
        End Get
    End Property

    ''Filtering
    Private ReadOnly Property Filter_Renamed() As String
        Get
            'Return
            Filter_Renamed = GetFilter(MObj_DataHandler)
        End Get
    End Property

    'Default query
    Public ReadOnly Property DefaultQuery() As String
        Get
            'Return
            DefaultQuery = "Select  " & Fields & From
        End Get
    End Property

    'Adjusted query
    Public ReadOnly Property Query() As String
        Get
            'Local declarations
            Dim LStr_Custom As String   'Customized fields of the requested category
            Dim LStr_Filter As String   'Filter

            'Initializations
            LStr_Custom = CustomFields
            ' A non-empty custom field list replaces the default columns entirely; it is not
            ' merged with them.
            If Len(LStr_Custom) = 0 Then LStr_Custom = Fields
            LStr_Filter = Filter_Renamed
            ' For example, a filter of "[OS] Like 'x%'" gives "... Where [Domain Name]='d' And
            ' [OS] Like 'x%'".
            If Not Len(LStr_Filter) = 0 Then LStr_Filter = " And " & LStr_Filter

            'Return
            Query = "Select  " & LStr_Custom & From & LStr_Filter
        End Get
    End Property

    'Is filtered
    Public ReadOnly Property IsFiltered() As Boolean
        Get
            Dim LStr_Filter As String   'Filter
            LStr_Filter = GetFilter(MObj_DataHandler)

            ' This check trims the filter before measuring it, whereas Query only tests Len. A
            ' filter made only of spaces therefore reports False here.
            If (Len(Trim(LStr_Filter)) <> 0) Then
                'Return
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    'Is customized
    Public ReadOnly Property IsCustomized() As Boolean
        Get
            Dim LStr_Custom As String   'Customized fields of the requested category
            LStr_Custom = GetCustom(MObj_DataHandler)

            ' Like IsFiltered, this trims first, so a custom field list made only of spaces counts
            ' as not customized.
            If (Len(Trim(LStr_Custom)) <> 0) Then
                'Return
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    'Synchronous collection
    Public Function Collect(ByRef strStatus As String, ByVal blnRefreshData As Boolean, ByRef lngWndHandle As Integer, _
                                Optional ByRef iScanOption As Short = 0, Optional ByVal strScanProfileName As String = "") As Boolean

        'Local declarations
        Dim LO_ARKEnvironmentInfoCollector As Object 'ARKEnvironmentInfoCollector object reference
        Dim LBln_IsInteractive As Boolean
        Dim LStr_Resource As String                 'Resource
        Dim LStr_CollectionKey As String            'Collection key
        Dim LStr_DbName As String                   'Database name

        On Error GoTo LocalError

        ' Interactivity for status checks and the cancel prompt comes from the window handle. The
        ' collector instead receives the handler's GStr_Interactive text.
        If lngWndHandle > 0 Then
            LBln_IsInteractive = True
        Else
            LBln_IsInteractive = False
        End If

        With MObj_DataHandler

            'Initializations
            .GGrid.ColumnCount = 0
            LStr_Resource = MObj_DataHandler.GStr_Resource
            LStr_CollectionKey = MObj_DataHandler.CollectionKey()
            ' Status reads and the collector use the resource's database, while the clearing step
            ' below uses DbName(".").
            LStr_DbName = MObj_DataHandler.DbName(LStr_Resource)
            'Default
            Collect = True

            'Force
            If Not blnRefreshData Then

                ' The status is read only when not refreshing. On a refresh, strStatus keeps
                ' whatever value the caller passed in until the final read after collection.
                strStatus = GetReportStatus(.GStr_Domain, LStr_CollectionKey, LStr_DbName, LBln_IsInteractive)
                'Done ?
                If strStatus = "Error" Then
                    ' On "Error" or "Done", the function returns True and leaves the existing data
                    ' untouched.
                    Exit Function
                End If

                If strStatus = "Done" Then
                    Exit Function
                End If

                'Cancelled ?
                If strStatus = "Cancelled" Then
                    'Not interactive ?
                    If Not LBln_IsInteractive Then Exit Function 'Exit
                    'Prompt
                    Select Case MsgBox("The previous data collection was canceled." & Chr(13) & Chr(10) & "Do you want to refresh data ?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, "SELLETO")
                    ' Cancel makes Collect return False, and No returns True while keeping the
                    ' cancelled data. Yes falls through to clearing the tables and collecting
                    ' again.
                    Case MsgBoxResult.Cancel : Collect = False : Exit Function
                    Case MsgBoxResult.No : Exit Function
                    Case MsgBoxResult.Yes
                        'Pass through
                    End Select
                End If

            End If

            'Zap tables and update status
            If blnRefreshData Or strStatus = "Cancelled" Then
                ' Deletes this domain's rows from each report table and then its tblStatus row, so
                ' the next status read does not return the earlier state.
                For I As Short = 0 To UBound(Tables)
                    Zap(Tables(I), .DbName("."), "[Domain Name]=" & Quotes(.GStr_Domain))
                Next
                Zap("tblStatus", .DbName("."), "Src=" & Quotes(.GStr_Domain) & _
                        " And ReportName=" & Quotes(.CollectionKey()))
            End If

            'Create a new instances
            LO_ARKEnvironmentInfoCollector = New ValroTro.Environmentinfo

            'Peform all server-centric initializations
            LO_ARKEnvironmentInfoCollector.Apppath = MObj_DataHandler.GStr_Path
            LO_ARKEnvironmentInfoCollector.DomainName = MObj_DataHandler.GStr_Domain
            LO_ARKEnvironmentInfoCollector.ConnectAsUser = Me.ConnectAsUserName
            LO_ARKEnvironmentInfoCollector.IsInteractive = MObj_DataHandler.GStr_Interactive
            LO_ARKEnvironmentInfoCollector.ConnectAsPassword = Me.ConnectAsUserPassword
            LO_ARKEnvironmentInfoCollector.ConnectionMGRObject = Me.objConnectionMGR
            LO_ARKEnvironmentInfoCollector.ErrorLogFileName = MObj_DataHandler.GStr_Path & "SELLETOErrorLog.Log"
            ' All settings must be assigned before CollectData runs, because the collector is
            ' created new on each call and starts with none of them.
            LO_ARKEnvironmentInfoCollector.EnumMode = Me.EnumMode

            'Perform enumeration
            LO_ARKEnvironmentInfoCollector.CollectData(LStr_CollectionKey, _
                                      LStr_Resource, LStr_CollectionKey, _
                                      LStr_DbName, _
                                      iScanOption, blnRefreshData, lngWndHandle, strScanProfileName)

        End With

' Reached both after a normal collection and through Resume after an error, so the caller always
' receives a freshly read status.
LocalObjectCleanup:

        'Cleanup
        LO_ARKEnvironmentInfoCollector = Nothing
        ' Any error in the final status read is ignored, so it cannot re-enter LocalError and loop
        ' back here.
        On Error Resume Next

        'Return the status of the current enumeration
        strStatus = GetReportStatus(MObj_DataHandler.GStr_Domain, LStr_CollectionKey, LStr_DbName, LBln_IsInteractive)
        Exit Function

        '************************************************************************************************************************************************************

        'Error trap
LocalError:

        '<LOG-EVENT>
        'Log an unexpected error
        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "Collect")
        '</LOG-EVENT>

        Resume LocalObjectCleanup

    End Function

End Class
