' Builds SQL text for a host's service data and drives collection of that data, with the data
' handler supplying the host, tab, database and interactive flag. The tab name, with its
' "Services-" prefix removed, picks both the column list and the source table, so Fields and From
' must agree for a valid query. Query combines any custom columns and filter from the handler.
' Collect checks the earlier report status, may clear the host's rows, then asks an ARKSupport70
' object to gather service details into the database. GObj_DataHandler must be set before any
' other member is used.
Option Strict Off
Option Explicit On
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
<System.Runtime.InteropServices.ProgId("Service_NET.Service")> Public Class Service

    ''' <summary>
    ''' Shared by every property and Collect. It is set only through GObj_DataHandler.
    ''' </summary>
    Dim MObj_DataHandler As DataHandler

    Public WriteOnly Property GObj_DataHandler() As Object
        Set(ByVal Value As Object)
            MObj_DataHandler = Value
        End Set
    End Property

    ''' <summary>
    ''' Names of the tabs this component shows. Each name matches a case in Fields and From.
    ''' </summary>
    Public ReadOnly Property Categories() As String()
        Get
            Dim LAstr_Cat(2) As String
            LAstr_Cat(0) = "General"
            LAstr_Cat(1) = "Control"
            LAstr_Cat(2) = "Dependency"
            Categories = VB6.CopyArray(LAstr_Cat)
        End Get
    End Property
    Public ReadOnly Property CompCategories() As String()
        Get
            Dim LAstr_Cat(0) As String
            LAstr_Cat(0) = "General"
            CompCategories = VB6.CopyArray(LAstr_Cat)
        End Get
    End Property
    'Query components
    Private ReadOnly Property From() As String
        Get
            With MObj_DataHandler

                ' For example, "Services-Dependency" becomes "Dependency" and selects
                ' tblDependencies. "General" and "Control" both read tblServices and differ only
                ' in their columns.
                Select Case Replace(.GStr_Tab, "Services-", "")
                    Case "General", "Control" : From = " From tblServices Where [Host Name]=" & Quotes(.GStr_Host)
                    Case "Dependency" : From = " From tblDependencies Where [Host Name]=" & Quotes(.GStr_Host)
                    Case Else : From = ""
                End Select
            End With
        End Get
    End Property
    Public ReadOnly Property Fields() As String
        Get
            With MObj_DataHandler
                Select Case Replace(.GStr_Tab, "Services-", "")
                    Case "General" : Fields = "[Display Name], [StartUp], [Service Type], [Account], [Current State]"
                    Case "Control" : Fields = "[Display Name] , [Service Name], [Service Type], [Error Control], [Group], [Path]"
                    Case "Dependency" : Fields = "[Display Name], [Dependencies]"
                    Case Else : Fields = ""
                End Select
            End With
        End Get
    End Property
    Public ReadOnly Property Tables() As String()
        Get
            Dim LAstr_Tables(1) As String
            LAstr_Tables(0) = "tblServices"
            LAstr_Tables(1) = "tblDependencies"
            Tables = VB6.CopyArray(LAstr_Tables)
        End Get
    End Property

    ''' <summary>
    ''' Returns whatever GetCustom gives for the handler. An empty result means no custom column
    ''' list.
    ''' </summary>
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
    ''' <summary>
    ''' Built from the tab's fixed columns only, with no custom columns or filter.
    ''' </summary>
    Public ReadOnly Property DefaultQuery() As String
        Get
            DefaultQuery = "Select  " & Fields & From
        End Get
    End Property
    Public ReadOnly Property Query() As String
        Get
            Dim LStr_CustomFields As String
            LStr_CustomFields = CustomFields
            ' With no custom columns, the tab's default column list is used.
            If Len(LStr_CustomFields) = 0 Then LStr_CustomFields = Fields
            Dim LStr_Filter As String
            LStr_Filter = Filter_Renamed
            ' From already ends with a host condition, so any filter is joined with " And ", not "
            ' Where ".
            If Len(LStr_Filter) <> 0 Then LStr_Filter = " And " & LStr_Filter
            Query = "Select  " & LStr_CustomFields & From & LStr_Filter
        End Get
    End Property
    Public ReadOnly Property IsFiltered() As Boolean
        Get
            IsFiltered = Len(GetFilter(MObj_DataHandler)) <> 0
        End Get
    End Property
    Public ReadOnly Property IsCustomized() As Boolean
        Get
            IsCustomized = Len(GetCustom(MObj_DataHandler)) <> 0
        End Get
    End Property
    ''' <summary>
    ''' Returns False only when the user picks Cancel in the prompt. AStr_Status receives the report
    ''' status whenever the status is read.
    ''' </summary>
    Public Function Collect(ByRef AStr_Status As String, ByVal ABForced As Boolean) As Boolean
        With MObj_DataHandler
            ' Clears the grid's columns before anything else, even on an early exit.
            .GGrid.ColumnCount = 0
            Collect = True

            ' Unless forced, the stored status decides the path. "Error" and "Done" keep the
            ' existing data. "Cancelled" asks the user when interactive, or keeps the data
            ' otherwise. Any other status collects again without deleting rows first.
            If Not ABForced Then
                AStr_Status = GetReportStatus(.GStr_Host, .CollectionKey, .DbName("."), MObj_DataHandler.GStr_Interactive = "Y")
                If AStr_Status = "Error" Then GoTo ExitSub
                If AStr_Status = "Done" Then GoTo ExitSub
                If AStr_Status = "Cancelled" Then
                    If MObj_DataHandler.GStr_Interactive <> "Y" Then
                        GoTo ExitSub
                    Else
                        Dim AnswerCancel As MsgBoxResult
                        AnswerCancel = MsgBox("The previous data collection was canceled." & vbCrLf & "Do you want to refresh data ?", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, "SELLETO")
                        If AnswerCancel = MsgBoxResult.Cancel Then
                            Collect = False
                            GoTo ExitSub
                        ElseIf AnswerCancel = MsgBoxResult.No Then
                            GoTo ExitSub
                        ElseIf AnswerCancel = MsgBoxResult.Yes Then
                        Else
                            GoTo CreateReport
                        End If
                    End If
                Else
                    GoTo CreateReport
                End If
            End If
            Dim LInt_Tab As Short
            ' Deletes this host's rows from both data tables (UBound is 1) so that a new run does
            ' not add to old data.
            For LInt_Tab = 0 To UBound(Tables)
                Zap(Tables(LInt_Tab), .DbName("."), "[Host Name]=" & Quotes(.GStr_Host))
            Next
            ' Also drops the host's status row for this report, so the status read later reflects
            ' only the new run.
            Zap("tblStatus", .DbName("."), "Src=" & Quotes(.GStr_Host) & " And ReportName=" & Quotes(.CollectionKey))

CreateReport:
            Dim report_File As Object
            report_File = CreateObject("ARKSupport70.ARKInfo")
            With report_File
                .bstrInteractive = MObj_DataHandler.GStr_Interactive
                .ErrorLogFileName = MObj_DataHandler.GStr_Path & "SELLETOErrorLog.Log"
                .GetServiceDetails(MObj_DataHandler.GStr_Host, MObj_DataHandler.CollectionKey, MObj_DataHandler.DbName("."))
            End With
            report_File = Nothing

            ' The status is read again after collection, so the caller sees the outcome of this
            ' run.
            AStr_Status = GetReportStatus(.GStr_Host, .CollectionKey, .DbName("."), MObj_DataHandler.GStr_Interactive = "Y")
        End With
ExitSub:
    End Function
End Class
