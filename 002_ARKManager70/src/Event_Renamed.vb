Option Strict Off
Option Explicit On
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.Compatibility.VB6
''' <summary>
''' Reads one host's event log into a table named after the collection key and builds report queries
''' over it.
''' </summary>
<ProgId("Event_Renamed_NET.Event_Renamed")> Public Class Event_Renamed

    'Object implementation

    'Data handler
    Private MObj_DataHandler As DataHandler

    'GObj_DataHandler property.
    Public WriteOnly Property GObj_DataHandler() As Object
        Set(ByVal NewValue As Object)
            MObj_DataHandler = NewValue
        End Set
    End Property

    'Categories of data in resource
    Public ReadOnly Property Categories() As String()
        Get
            Dim strCategories As String()   'Categories

            'Application, Security, System
            ReDim strCategories(2)
            ' The three standard Windows event logs.
            strCategories(0) = "Application"
            strCategories(1) = "Security"
            strCategories(2) = "System" 'End of Categories
            Return CopyArray(strCategories)
        End Get
    End Property

    Private ReadOnly Property From() As String
        Get
            With MObj_DataHandler
                ' The table name is "tbl" plus the collection key, so a key of "System" reads
                ' [tblSystem]. Rows are limited to the current host.
                From = " From [tbl" & .CollectionKey() & "] Where [Host Name]=" & Quotes(.GStr_Host)
            End With 'End of From
        End Get
    End Property

    'Default fields of the requested category
    Public ReadOnly Property Fields() As String
        Get
            'Return
            Fields = "[Event Date], [Event Time], [Description], [Source Name], [Event Id], [Computer Name], [User Name], [Event Type], [Category]" 'End of Fields
        End Get
    End Property

    'Tables that are affected by this resource
    Public ReadOnly Property Tables() As String()
        Get
            Dim Result(0) As String
            ' Same name as in From, so the zap clears exactly the table that is queried.
            Result(0) = "[tbl" & MObj_DataHandler.CollectionKey() & "]"
            Return CopyArray(Result) 'End of Tables
        End Get
    End Property

    'Customized fields of the requested category
    Private ReadOnly Property CustomFields() As String
        Get
            'Get
            CustomFields = GetCustom(MObj_DataHandler) 'End of CustomFields
        End Get
    End Property

    ''Filtering
    Private ReadOnly Property Filter_Renamed() As String
        Get
            'Return
            Filter_Renamed = GetFilter(MObj_DataHandler) 'End of Filter_Renamed
        End Get
    End Property

    'Default query
    Public ReadOnly Property DefaultQuery() As String
        Get
            DefaultQuery = "Select  " & Fields & From 'End of DefaultQuery
        End Get
    End Property

    'Adjusted query
    Public ReadOnly Property Query() As String
        Get
            Dim LStr_Custom As String   'Custom
            Dim LStr_Filter As String   'Filter

            'Return
            LStr_Custom = CustomFields
            If (Len(LStr_Custom) = 0) Then LStr_Custom = Fields
            LStr_Filter = Filter_Renamed
            'If not blank, add the AND
            If Not (Len(LStr_Filter) = 0) Then LStr_Filter = " And " & LStr_Filter
            Query = "Select  " & LStr_Custom & From & LStr_Filter 'End of Query
        End Get
    End Property

    'Is filtered
    Public ReadOnly Property IsFiltered() As Boolean
        Get
            ' Unlike the environment report, there is no Trim here, so a filter of only spaces
            ' counts as filtered.
            Return Not (Len(GetFilter(MObj_DataHandler)) = 0) 'End of IsFiltered
        End Get
    End Property

    'Is customized
    Public ReadOnly Property IsCustomized() As Boolean
        Get
            Return Not (Len(GetCustom(MObj_DataHandler)) = 0) 'End of IsCustomized
        End Get
    End Property

    'Syncronous collection
    Public Function Collect(ByRef AStr_Status As String, ByVal ABForced As Boolean, ByVal AStr_EventLogFile As String) As Boolean

        Dim LInt_Table As Short         'Table counter
        Dim LO_ARKInfo As Object        'ARKWin automation server
        Dim LRes_Msg As Microsoft.VisualBasic.MsgBoxResult

        'Initializations
        With MObj_DataHandler
            .GGrid.ColumnCount = 0
        End With 'End of Initializations


        'Default
        Collect = True


        'Force ?
        If Not ABForced Then

            'What is the status of this resource
            With MObj_DataHandler
                ' Status, zaps and collection all use DbName(".") and are keyed by host name, not
                ' domain.
                AStr_Status = GetReportStatus(.GStr_Host, .CollectionKey(), .DbName("."), (MObj_DataHandler.GStr_Interactive = "Y"))
            End With 'End of What is the status of this resource

            'Done ?
            If (AStr_Status = "Error") Then Exit Function

            'Done ?
            If (AStr_Status = "Done") Then Exit Function

            'Cancelled ?
            If (AStr_Status = "Cancelled") Then

                'Not interactive ?
                If (Not (MObj_DataHandler.GStr_Interactive = "Y")) Then Exit Function

                'Prompt
                LRes_Msg = MsgBox("The previous data collection was canceled." & Chr(13) & Chr(10) & "Do you want to refresh data ?", _
                                    MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, "SELLETO")

                ' A YesNoCancel box returns only these three results; closing it returns Cancel.
                If LRes_Msg = vbCancel Then

                    'Default
                    Collect = False

                    'Done
                    Exit Function

                ElseIf LRes_Msg = vbNo Then

                    'Done
                    Exit Function

                ElseIf LRes_Msg = vbYes Then

                    'Pass through

                End If
            End If
        End If

        'Zap tables and update status
        If ABForced Or AStr_Status = "Cancelled" Then
            ' Removes only the current host's rows, leaving other hosts in the same table intact.
            For LInt_Table = 0 To UBound(Tables)
                Zap(Tables(LInt_Table), MObj_DataHandler.DbName("."), _
                                     "[Host Name]=" & Quotes(MObj_DataHandler.GStr_Host))
            Next


            Zap("tblStatus", MObj_DataHandler.DbName("."), "Src=" & Quotes(MObj_DataHandler.GStr_Host) & _
                    " And ReportName=" & Quotes(MObj_DataHandler.CollectionKey()))
        End If

        'Create a new instances
        LO_ARKInfo = CreateObject("ARKSupport70.ARKInfo")

        'Peform all server-centric initializations
        LO_ARKInfo.bstrInteractive = MObj_DataHandler.GStr_Interactive
        ' The log file sits in the application path shared by all collectors.
        LO_ARKInfo.ErrorLogFileName = MObj_DataHandler.GStr_Path & "SELLETOErrorLog.Log"


        'Retrieve the event log details of the specified host.

        LO_ARKInfo.GetEventDetails(MObj_DataHandler.GStr_Host, MObj_DataHandler.CollectionKey(), _
                           MObj_DataHandler.DbName("."), AStr_EventLogFile)

        'Cleanup
        LO_ARKInfo = Nothing

        'Return the status of the current enumeration
        With MObj_DataHandler
            ' There is no error trap in this method. A failure in ARKInfo reaches the caller
            ' before this status refresh.
            AStr_Status = GetReportStatus(.GStr_Host, .CollectionKey(), .DbName("."), (MObj_DataHandler.GStr_Interactive = "Y"))
        End With 'End of Return the status of the current enumeration

    End Function

End Class
