' Builds SQL text for five hardware report categories and runs a hardware data collection for one
' domain. The text after the first "-" in the data handler's GStr_Tab picks the category, and
' From, Fields and Tables each map it to a table, a column list or a table name. Query combines
' these with the custom field list and filter that GetCustom and GetFilter return for the same
' handler. Collect checks the stored report status, may call Zap on the earlier rows and status,
' then configures a late-bound ValroTro.HardwareInfo object and calls its CollectData.
' GObj_DataHandler must be set before any query property or Collect is used, since each of them
' reads it.
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

<System.Runtime.InteropServices.ProgId("HardwareInfo_NET.HardwareInfo")> Public Class HardwareInfo
    Const MODULE_NAME As String = "HardwareInfo"
    Dim MObj_DataHandler As DataHandler
    ''' <summary>
    ''' Held only so Collect can hand it to the collector as ConnectionMGRObject.
    ''' </summary>
    Dim objConnectionMGR As Object
    Dim strConnectAsUserName As String
    Dim strConnectAsUserPassword As String
    ''' <summary>
    ''' Passed unchanged to the collector's EnumMode in Collect; this class gives it no other
    ''' meaning.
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

    Public WriteOnly Property GObj_DataHandler() As Object
        Set(ByVal Value As Object)
            MObj_DataHandler = Value
        End Set
    End Property

    ''' <summary>
    ''' The five names match the Case labels in From, Fields and Tables, so a tab whose text after
    ''' "-" is one of these names selects a branch there.
    ''' </summary>
    Public ReadOnly Property Categories() As String()
        Get
            Dim strArr(4) As String
            strArr(0) = "Summary"
            strArr(1) = "BIOS Info"
            strArr(2) = "Processors"
            strArr(3) = "Physical Memory"
            strArr(4) = "Disk Drives"


            ' The array is a local built anew on each read, so a caller cannot change the list
            ' that later reads return.
            Return CType(VB6.CopyArray(strArr), String())

        End Get
    End Property
    Private ReadOnly Property From() As String
        Get
            On Error GoTo HandleErrors
            ' Example: GStr_Tab "Hardware-Processors" has "-" at position 9, so Mid starts at 10
            ' and yields "Processors"; with no "-", InStr gives 0 and the whole text is compared;
            ' "A-B-Summary" yields "B-Summary", which matches no case.
            Select Case Mid(MObj_DataHandler.GStr_Tab, InStr(MObj_DataHandler.GStr_Tab, "-") + 1)
                Case "Summary"
                    ' Every branch ends in a Where on [Domain Name], which is why Query can join a
                    ' filter with " And ".
                    From = " From [tblHardwareSummary] Where [Domain Name]=" & (Quotes(MObj_DataHandler.GStr_Domain))
                Case "BIOS Info"
                    From = " From [tblBIOSInfo] Where [Domain Name]=" & (Quotes(MObj_DataHandler.GStr_Domain))
                Case "Processors"
                    From = " From [tblProcessors] Where [Domain Name]=" & (Quotes(MObj_DataHandler.GStr_Domain))
                Case "Physical Memory"
                    From = " From [tblPhysicalMemory] Where [Domain Name]=" & (Quotes(MObj_DataHandler.GStr_Domain))
                Case "Disk Drives"
                    From = " From [tblDiskDrives] Where [Domain Name]=" & (Quotes(MObj_DataHandler.GStr_Domain))
                Case Else
                    ' An unknown category leaves From as Nothing, which concatenates as an empty
                    ' string, so DefaultQuery and Query then carry no From clause.
                    Exit Property
            End Select
            Exit Property

HandleErrors:
            ' On error the failure is logged under "From" and the property returns Nothing.
            Call WriteToLog(Err.Number, Err.Description, MODULE_NAME, "From")
        End Get

    End Property

    Public ReadOnly Property Fields() As String
        Get
            On Error GoTo HandleErrors
            Select Case Mid(MObj_DataHandler.GStr_Tab, InStr(MObj_DataHandler.GStr_Tab, "-") + 1)
                Case "Summary"
                    ' Each list starts with [Host Name]; Query uses these lists only when
                    ' GetCustom returns an empty string.
                    Fields = "[Host Name], [Number of Processor(s)], [System Model], [System Manufacturer], [System Type], [Total Physical Memory (MB)], [BIOS Version], [Boot Device], [Windows Directory], [System Directory], [System Locale], [Processor(s)], [Network Adapter(s)], [IP Address], [Disk(s)], [Disk Capacity (GB)], [Number of Partitions in Disk]"
                Case "BIOS Info"
                    Fields = "[Host Name], [BIOS Name], [Version], [Release Date]"
                Case "Processors"
                    Fields = "[Host Name], [Processor], [Type], [Description], [Version], [Number Of Processors]"
                Case "Physical Memory"
                    Fields = "[Host Name], [Memory Identifier], [Type], [Capacity (MB)], [Memory Bank]"
                Case "Disk Drives"
                    Fields = "[Host Name], [Drive], [File System], [Capacity (GB)], [Space Used (GB)], [Space Free (GB)]"

                Case Else
                    Exit Property
            End Select
            Exit Property

HandleErrors:
            Call WriteToLog(Err.Number, Err.Description, MODULE_NAME, "Fields")

        End Get
    End Property

    Public ReadOnly Property Tables() As String()
        Get
            On Error GoTo HandleErrors
            Dim Arr() As String = Nothing
            ' Each known category yields a one-element array naming the same table its From clause
            ' reads; Collect passes each name here to Zap.
            Select Case Mid(MObj_DataHandler.GStr_Tab, InStr(MObj_DataHandler.GStr_Tab, "-") + 1)
                Case "Summary"
                    ReDim Arr(0)
                    Arr(0) = "[tblHardwareSummary]"
                Case "BIOS Info"
                    ReDim Arr(0)
                    Arr(0) = "[tblBIOSInfo]"
                Case "Processors"
                    ReDim Arr(0)
                    Arr(0) = "[tblProcessors]"
                Case "Physical Memory"
                    ReDim Arr(0)
                    Arr(0) = "[tblPhysicalMemory]"
                Case "Disk Drives"
                    ReDim Arr(0)
                    Arr(0) = "[tblDiskDrives]"
            End Select
            Return CType(VB6.CopyArray(Arr), String())

HandleErrors:
            Call WriteToLog(Err.Number, Err.Description, MODULE_NAME, "Tables")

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

    Public ReadOnly Property DefaultQuery() As String
        Get
            ' Custom fields and filter are ignored here; for "BIOS Info" the result is "Select
            ' [Host Name], [BIOS Name], [Version], [Release Date] From [tblBIOSInfo] Where [Domain
            ' Name]=" followed by the Quotes result for the domain.
            DefaultQuery = "Select  " & Fields & From

        End Get

    End Property

    Public ReadOnly Property Query() As String
        Get
            Dim strFields As String

            strFields = CustomFields
            ' A custom field list replaces the category's columns entirely; an empty or Nothing
            ' result has length 0 and falls back to Fields.
            If Len(strFields) = 0 Then strFields = Fields
            Dim strFilter As String
            strFilter = Filter_Renamed
            ' A non-zero length converts to True; " And " joins the filter onto the Where clause
            ' From already opened, so a filter "[Drive]='C:'" gives "... Where [Domain Name]=...
            ' And [Drive]='C:'".
            If Len(strFilter) Then strFilter = " And " & strFilter
            Query = "Select  " & strFields & From & strFilter

        End Get

    End Property

    Public ReadOnly Property IsFiltered() As Boolean
        Get
            Dim strQuery As String
            strQuery = GetFilter(MObj_DataHandler)
            ' This trims before testing while Query tests the untrimmed length, so a filter of
            ' only spaces is reported as not filtered yet is still appended by Query; IsCustomized
            ' applies the same rule to custom fields.
            If Len(Trim(strQuery)) = 0 Then

                IsFiltered = False
            Else
                IsFiltered = True
            End If

        End Get

    End Property

    Public ReadOnly Property IsCustomized() As Boolean
        Get
            Dim strQuery As String
            strQuery = GetCustom(MObj_DataHandler)
            If Len(Trim(strQuery)) = 0 Then

                IsCustomized = False
            Else
                IsCustomized = True
            End If

        End Get

    End Property
    ''' <summary>
    ''' Returns False only when the user picks Cancel at the prompt, or when an error occurs before
    ''' Collect is set to True; strStatus receives the stored status and is read again after a
    ''' collection attempt.
    ''' </summary>
    Public Function Collect(ByRef strStatus As String, ByVal blnRefreshData As Boolean, ByRef lngWndHandle As Integer, Optional ByRef iScanOption As Short = 0, Optional ByVal strScanProfileName As String = "") As Boolean
        On Error GoTo HandleErrors
        Dim blnIsInteractive As Boolean
        ' A positive window handle marks the run as interactive; only interactive runs can show
        ' the prompt, and the handle itself goes on to CollectData.
        If lngWndHandle > 0 Then
            blnIsInteractive = True
        Else
            blnIsInteractive = False
        End If
        Dim iLoopCount As Short
        Dim msgResult As MsgBoxResult
        Dim objCollector As Object
        Dim strCollection As String
        Dim strResource As String
        Dim strDBName As String
        With MObj_DataHandler
            ' The grid's columns are cleared before any status check or collection.
            .GGrid.ColumnCount = 0
            strResource = MObj_DataHandler.GStr_Resource
            strCollection = MObj_DataHandler.CollectionKey

            ' strDBName comes from DbName(strResource) for the status reads and CollectData, while
            ' the Zap calls use DbName(".").
            strDBName = MObj_DataHandler.DbName(strResource)
            Collect = True
            ' With blnRefreshData set, the status check is skipped and Zap runs for every table
            ' and the status row before collecting again.
            If Not blnRefreshData Then
                strStatus = GetReportStatus(.GStr_Domain, strCollection, strDBName, blnIsInteractive)
                If strStatus = "Error" Then

                    Exit Function
                End If
                ' "Error" and "Done" both return True without collecting, and strStatus keeps the
                ' value just read.
                If strStatus = "Done" Then

                    Exit Function
                End If


                If strStatus = "Cancelled" Then
                    ' A cancelled run without a window ends with True and no prompt.
                    If Not blnIsInteractive Then
                        Collect = True

                        Exit Function
                    End If
                    msgResult = MsgBox("The previous data collection was canceled." & vbNewLine & "Do you want to refresh data ?", MsgBoxStyle.Question + MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore, "SELLETO")

                    ' Cancel returns False and No returns True, both without collecting; Yes falls
                    ' through to the Zap calls; any other answer jumps to Leave and collects
                    ' without calling Zap.
                    If (msgResult = MsgBoxResult.Cancel) Then
                        Collect = False

                        Exit Function
                    ElseIf (msgResult = MsgBoxResult.No) Then

                        Exit Function
                    ElseIf msgResult = MsgBoxResult.Yes Then
                    Else
                        GoTo Leave
                    End If
                Else
                    ' Any status other than "Error", "Done" or "Cancelled" goes straight to Leave,
                    ' so collection runs but Zap is not called.
                    GoTo Leave
                End If
            End If

            For iLoopCount = 0 To UBound(Tables)
                Zap((Tables(iLoopCount)), .DbName("."), "[Domain Name]=" & Quotes(.GStr_Domain))

            Next
            ' The status row is matched on Src and ReportName rather than on [Domain Name].
            Zap(("tblStatus"), .DbName("."), "Src=" & Quotes(.GStr_Domain) & " And ReportName=" & Quotes(.CollectionKey))

Leave:
            ' The object is late-bound; all its properties are set before CollectData, which gets
            ' strCollection as both its first and third argument.
            objCollector = New ValroTro.HardwareInfo
            objCollector.Apppath = MObj_DataHandler.GStr_Path
            objCollector.DomainName = MObj_DataHandler.GStr_Domain
            objCollector.ConnectAsUser = ConnectAsUserName
            objCollector.ConnectAsPassword = ConnectAsUserPassword
            objCollector.ConnectionMGRObject = objConnectionMGR
            objCollector.ErrorLogFileName = MObj_DataHandler.GStr_Path + "SELLETOErrorLog.Log"
            objCollector.EnumMode = EnumMode
            objCollector.CollectData(strCollection, strResource, strCollection, strDBName, iScanOption, blnRefreshData, lngWndHandle, strScanProfileName)
        End With

HandleExit:
        ' HandleExit runs after both normal and failed collections; On Error Resume Next keeps a
        ' failing final status read from reaching HandleErrors again.
        objCollector = Nothing
        On Error Resume Next
        ' The status is read again so the caller sees the outcome of the collection just run; the
        ' early exits above skip this.
        strStatus = GetReportStatus((MObj_DataHandler.GStr_Domain), strCollection, strDBName, blnIsInteractive)
        Exit Function

HandleErrors:
        ' Errors anywhere in Collect are logged under "Collect" and then pass through HandleExit,
        ' so Collect keeps its current value: False if the error came before it was set to True.
        Call WriteToLog(Err.Number, Err.Description, MODULE_NAME, "Collect")
        Resume HandleExit
    End Function

End Class
