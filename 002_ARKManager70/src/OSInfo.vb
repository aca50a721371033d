' Builds SQL select text for two report categories, operating system configuration and hot fixes,
' and runs data collection for the domain held by a shared data handler. The text after the first
' hyphen in the handler's tab name picks the category, and From, Fields and Tables each switch on
' it. Query joins either the custom fields or the default fields, the domain-restricted FROM
' clause, and any extra filter. Collect checks the stored report status, may clear old rows and
' status, hands its settings to a late-bound ValroTro.OSInfo collector, and then reads the status
' again.
Imports Microsoft.VisualBasic.Compatibility
<System.Runtime.InteropServices.ProgId("OSInfo_NET.OSInfo")> Public Class OSInfo
    Const MODULE_NAME As String = "OSInfo"

    ''' <summary>
    ''' Every query property and Collect read the tab, domain, path and grid from this handler, so
    ''' GObj_DataHandler has to be set before they are used.
    ''' </summary>
    Dim MObj_DataHandler As DataHandler
    Dim objConnectionMGR As Object
    Dim strConnectAsUserName As String
    Dim strConnectAsUserPassword As String

    ''' <summary>
    ''' Passed unchanged to the collector in Collect.
    ''' </summary>
    Dim iEnumMode As Integer
    Property EnumMode() As Integer
        Get
            EnumMode = iEnumMode
        End Get
        Set(ByVal NewValue As Integer)
            iEnumMode = NewValue
        End Set
    End Property
    Property ConnectAsUserName() As String
        Get
            ConnectAsUserName = strConnectAsUserName
        End Get
        Set(ByVal NewValue As String)
            strConnectAsUserName = NewValue
        End Set
    End Property
    Property ConnectAsUserPassword() As String
        Get
            ConnectAsUserPassword = strConnectAsUserPassword
        End Get
        Set(ByVal NewValue As String)
            strConnectAsUserPassword = NewValue
        End Set
    End Property
    WriteOnly Property ConnectionMGRObject() As Object
        Set(ByVal NewValue As Object)
            objConnectionMGR = NewValue
        End Set
    End Property
    ''' <summary>
    ''' The Object value is assigned into a DataHandler field, so a value of any other type fails at
    ''' run time.
    ''' </summary>
    WriteOnly Property GObj_DataHandler() As Object
        Set(ByVal NewValue As Object)
            MObj_DataHandler = NewValue
        End Set
    End Property
    ReadOnly Property Categories() As String()
        Get
            ' These names match the Case labels used by From, Fields and Tables.
            Categories = VB6.CopyArray(New String() {"Operating System Configuration", "Hot Fixes"})

        End Get
    End Property

    Private ReadOnly Property From() As String
        Get
            On Error GoTo Err_Handler
            ' For example, with "OSInfo-Hot Fixes", InStr returns 7 and Mid starts at 8, giving
            ' "Hot Fixes". With no hyphen, InStr returns 0 and the whole tab name is compared.
            Select Case (Mid(MObj_DataHandler.GStr_Tab, InStr(MObj_DataHandler.GStr_Tab, "-") + 1))
                Case "Operating System Configuration"
                    ' The clause starts with a space so it can follow the field list directly, and
                    ' it already holds a Where, which lets Query append further conditions with
                    ' And.
                    From = " From [tblOperatingSystemConfiguration] Where [Domain Name]=" & Quotes(MObj_DataHandler.GStr_Domain)
                Case "Hot Fixes"
                    From = " From [tblHotFixes] Where [Domain Name]=" & Quotes(MObj_DataHandler.GStr_Domain)
                Case Else
                    From = ""
            End Select
            Exit Property
Err_Handler:
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "From")
        End Get
    End Property
    ReadOnly Property Fields() As String
        Get
            On Error GoTo Err_Handler
            Select Case (Mid(MObj_DataHandler.GStr_Tab, InStr(MObj_DataHandler.GStr_Tab, "-") + 1))
                Case "Operating System Configuration"
                    Fields = "[Host Name], [Operating System], [Service Pack], [Version], [Product ID], [Build Type], [Total Virtual Memory (MB)], [Installed Date], [Time Zone], [Page File Location(s)]"
                Case "Hot Fixes"
                    Fields = "[Host Name], [Hot Fix], [Description], [Installed By], [Installed Date],[Fix Comments],[Service Pack] "
                Case Else
                    Fields = ""
            End Select
            Exit Property
Err_Handler:
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "Fields")
        End Get
    End Property
    ReadOnly Property Tables() As String()
        Get
            On Error GoTo Err_Handler
            Dim strTables() As String
            Select Case (Mid(MObj_DataHandler.GStr_Tab, InStr(MObj_DataHandler.GStr_Tab, "-") + 1))
                Case "Operating System Configuration"
                    ' Each category has one table, and Collect loops over this array to delete the
                    ' domain's rows.
                    strTables = New String() {"[tblOperatingSystemConfiguration]"}

                Case "Hot Fixes"
                    strTables = New String() {"[tblHotFixes]"}

                Case Else
            End Select
            Tables = VB6.CopyArray(strTables)
            Exit Property
Err_Handler:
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
            ' Ignores the custom fields and the filter.
            DefaultQuery = "Select  " & Fields & From
        End Get
    End Property
    ReadOnly Property Query() As String
        Get
            Dim strCustomFields, strFilters As String

            strCustomFields = CustomFields
            If (Len(strCustomFields) = 0) Then
                strCustomFields = Fields
            End If
            ' The filter is added with And after the domain condition. For example, the filter
            ' "[Host Name]='A'" gives "... Where [Domain Name]=... And [Host Name]='A'".
            strFilters = Filter_Renamed
            If (Len(strFilters) <> 0) Then
                strFilters = " And " & strFilters
            End If
            Query = "Select  " & strCustomFields & From & strFilters
        End Get
    End Property
    ReadOnly Property IsFiltered() As Boolean
        Get
            Dim strMyFilter As String

            strMyFilter = GetFilter(MObj_DataHandler)
            ' The filter is trimmed before its length is tested, so a filter of only spaces counts
            ' as not filtered.
            If (Len(Trim(strMyFilter)) <> 0) Then
                IsFiltered = True
            Else
                IsFiltered = False
            End If
        End Get
    End Property
    ReadOnly Property IsCustomized() As Boolean
        Get
            Dim strMyCustomFields As String

            strMyCustomFields = GetCustom(MObj_DataHandler)
            If (Len(Trim(strMyCustomFields)) <> 0) Then
                IsCustomized = True
            Else
                IsCustomized = False
            End If
        End Get
    End Property
    ''' <summary>
    ''' A window handle greater than zero is taken to mean earlier data exists. The function returns
    ''' False only when the user chooses Cancel or when an error occurs before the result is set.
    ''' strStatus is passed back to the caller.
    ''' </summary>
    Function Collect(ByRef strStatus As String, ByVal blnRefreshData As Boolean, ByRef lngWndHandle As Integer, Optional ByRef iScanOption As Short = 0, Optional ByVal strScanProfileName As String = "") As Boolean
        On Error GoTo Err_Handler
        Dim lCounter As Short
        Dim objOsinfo As Object
        Dim strResource, strReportName, strDBName As String
        Dim lngAns As MsgBoxResult

        Dim bHavePreviousData As Boolean

        If lngWndHandle > 0 Then
            bHavePreviousData = True
        Else
            bHavePreviousData = False
        End If

        MObj_DataHandler.GGrid.ColumnCount = 0
        strResource = MObj_DataHandler.GStr_Resource
        strReportName = MObj_DataHandler.CollectionKey
        strDBName = MObj_DataHandler.DbName(strResource)
        Collect = True
        ' A forced refresh skips the status check and always clears the old data.
        If blnRefreshData = True Then
            GoTo ForceRefresh
        Else
            ' "Error" and "Done" end without scanning. Any status other than "Cancelled" falls
            ' through to DoScan.
            strStatus = GetReportStatus(MObj_DataHandler.GStr_Domain, strReportName, strDBName, bHavePreviousData)

            If strStatus = "Error" Then Exit Function
            If strStatus = "Done" Then Exit Function
            If strStatus = "Cancelled" Then
                If bHavePreviousData = False Then Exit Function
                ' Cancel returns False and No returns without scanning. Yes clears the data and
                ' then scans. Any other button scans without clearing.
                lngAns = MsgBox("The previous data collection was canceled." & vbCrLf & "Do you want to refresh data ?", MsgBoxStyle.Question + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel, "SELLETO")
                If lngAns = MsgBoxResult.Cancel Then
                    Collect = False
                    Exit Function
                ElseIf lngAns = MsgBoxResult.No Then
                    Exit Function
                ElseIf lngAns = MsgBoxResult.Yes Then
                    GoTo ForceRefresh
                Else
                    GoTo DoScan
                End If
            End If
        End If
        GoTo DoScan
ForceRefresh:
        ' Deletes this domain's rows from each table of the current category, then deletes its
        ' status row for this report key. These deletes use DbName(".") rather than strDBName.
        For lCounter = 0 To UBound(Tables)
            Zap(Tables(lCounter), MObj_DataHandler.DbName("."), "[Domain Name]=" & Quotes(MObj_DataHandler.GStr_Domain))
        Next

        Zap("tblStatus", MObj_DataHandler.DbName("."), "Src=" & Quotes(MObj_DataHandler.GStr_Domain) & " And ReportName=" & Quotes(MObj_DataHandler.CollectionKey))
DoScan:
        ' Settings are copied from this object and from the handler, and the error log goes into
        ' the application path.
        objOsinfo = New ValroTro.OSInfo
        objOsinfo.Apppath = MObj_DataHandler.GStr_Path
        objOsinfo.DomainName = MObj_DataHandler.GStr_Domain
        objOsinfo.ConnectAsUser = ConnectAsUserName
        objOsinfo.ConnectAsPassword = ConnectAsUserPassword
        objOsinfo.ConnectionMGRObject = objConnectionMGR
        objOsinfo.ErrorLogFileName = MObj_DataHandler.GStr_Path & "SELLETOErrorLog.Log"
        objOsinfo.EnumMode = EnumMode
        objOsinfo.CollectData(strReportName, strResource, strReportName, strDBName, iScanOption, blnRefreshData, lngWndHandle, strScanProfileName)
' This point is reached both after a normal scan and by Resume from Err_Handler. Resume Next keeps
' a failed status read from re-entering the handler.
Exit_Handler:
        objOsinfo = Nothing
        On Error Resume Next
        strStatus = GetReportStatus(MObj_DataHandler.GStr_Domain, strReportName, strDBName, bHavePreviousData)
        Exit Function

Err_Handler:
        ' After logging, control still goes to Exit_Handler, so the status is read again even when
        ' collection fails.
        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "Collect")
        Resume Exit_Handler
    End Function
End Class
