' Builds SQL text for the single "Summary" category of an IE configuration report and runs its
' data collection for one domain. The text after the first "-" in the data handler's GStr_Tab
' picks the category; From, Fields and Tables return the [tblIESummary] clause, column list and
' table name. Query adds the custom fields and filter that GetCustom and GetFilter supply. Collect
' reads the stored report status, may call Zap on the earlier rows and status, then configures a
' late-bound ValroTro.IEConfiguration object and calls its CollectData. GObj_DataHandler must be
' set first, since every query property and Collect reads it.
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

<System.Runtime.InteropServices.ProgId("IEConfiguration_NET.IEConfiguration")> Public Class IEConfiguration
    Const MODULE_NAME As String = "IEConfiguration"
    Dim MObj_DataHandler As DataHandler
    ''' <summary>
    ''' Held only so Collect can hand it to the collector as ConnectionMGRObject.
    ''' </summary>
    Dim objConnectionMGR As Object
    Dim strConnectAsUserName As String
    Dim strConnectAsUserPassword As String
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
    ''' Only "Summary" is listed, matching the one Case in From, Fields and Tables.
    ''' </summary>
    Public ReadOnly Property Categories() As String()
        Get
            Dim strArr(0) As String
            strArr(0) = "Summary"
            Return CType(VB6.CopyArray(strArr), String())

        End Get
    End Property
    Private ReadOnly Property From() As String
        Get
            On Error GoTo HandleErrors
            ' Example: "Settings-Summary" has "-" at position 9, so Mid starts at 10 and yields
            ' "Summary"; any other suffix leaves From as Nothing, which concatenates as empty, so
            ' the queries lack a From clause.
            Select Case Mid(MObj_DataHandler.GStr_Tab, InStr(MObj_DataHandler.GStr_Tab, "-") + 1)
                Case "Summary"
                    ' The trailing Where lets Query join a filter with " And ".
                    From = " From [tblIESummary] Where [Domain Name]=" & (Quotes(MObj_DataHandler.GStr_Domain))
                Case Else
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
                    ' Used only when GetCustom returns an empty string.
                    Fields = "[Host Name], [Version], [Cipher Strength], [Product ID], [Build Number], [Content Advisor], [Location], [Language]"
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
            ' Collect passes each name returned here to Zap along with a [Domain Name] condition.
            Select Case Mid(MObj_DataHandler.GStr_Tab, InStr(MObj_DataHandler.GStr_Tab, "-") + 1)
                Case "Summary"
                    ReDim Arr(0)
                    Arr(0) = "[tblIESummary]"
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
            ' Custom fields and filter are ignored, giving "Select  [Host Name], [Version], ...
            ' From [tblIESummary] Where [Domain Name]=" followed by the Quotes result for the
            ' domain.
            DefaultQuery = "Select  " & Fields & From

        End Get

    End Property

    Public ReadOnly Property Query() As String
        Get
            Dim strFields As String

            strFields = CustomFields
            ' A custom field list replaces the default columns entirely; an empty or Nothing
            ' result falls back to Fields.
            If Len(strFields) = 0 Then strFields = Fields
            Dim strFilter As String
            strFilter = Filter_Renamed
            ' A non-zero length converts to True, and " And " joins the filter onto the Where
            ' clause From already opened.
            If Len(strFilter) Then strFilter = " And " & strFilter
            Query = "Select  " & strFields & From & strFilter

        End Get

    End Property

    Public ReadOnly Property IsFiltered() As Boolean
        Get
            Dim strQuery As String
            strQuery = GetFilter(MObj_DataHandler)
            ' This trims before testing while Query tests the untrimmed length, so a spaces-only
            ' filter is reported as not filtered yet is still appended; IsCustomized follows the
            ' same rule.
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
    ''' Returns False only on Cancel at the prompt or on an error before Collect is set to True;
    ''' strStatus is read again after a collection attempt.
    ''' </summary>
    Public Function Collect(ByRef strStatus As String, ByVal blnRefreshData As Boolean, ByRef lngWndHandle As Integer, Optional ByRef iScanOption As Short = 0, Optional ByVal strScanProfileName As String = "") As Boolean
        On Error GoTo HandleErrors
        Dim blnIsInteractive As Boolean
        ' A positive window handle marks the run as interactive, which alone allows the prompt
        ' below.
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
            .GGrid.ColumnCount = 0
            strResource = MObj_DataHandler.GStr_Resource
            strCollection = MObj_DataHandler.CollectionKey

            strDBName = MObj_DataHandler.DbName(strResource)
            Collect = True
            ' With blnRefreshData set, the status check is skipped and Zap runs before collecting
            ' again.
            If Not blnRefreshData Then
                strStatus = GetReportStatus(.GStr_Domain, strCollection, strDBName, blnIsInteractive)
                If strStatus = "Error" Then

                    Exit Function
                End If
                ' "Error" and "Done" both return True without collecting, leaving strStatus as
                ' read.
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
                    ' without Zap.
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
                    ' Any other status goes straight to Leave, so collection runs but Zap is not
                    ' called.
                    GoTo Leave
                End If
            End If

            For iLoopCount = 0 To UBound(Tables)
                Zap((Tables(iLoopCount)), .DbName("."), "[Domain Name]=" & Quotes(.GStr_Domain))

            Next
            ' The status row is matched on Src and ReportName rather than on [Domain Name].
            Zap(("tblStatus"), .DbName("."), "Src=" & Quotes(.GStr_Domain) & " And ReportName=" & Quotes(.CollectionKey))

Leave:
            objCollector = New ValroTro.IEConfiguration
            objCollector.Apppath = MObj_DataHandler.GStr_Path
            objCollector.DomainName = MObj_DataHandler.GStr_Domain
            objCollector.ConnectAsUser = ConnectAsUserName
            objCollector.ConnectAsPassword = ConnectAsUserPassword
            objCollector.ConnectionMGRObject = objConnectionMGR
            objCollector.EnumMode = EnumMode
            ' The collector also receives the handler's GStr_Interactive, which is separate from
            ' the window-handle test above.
            objCollector.IsInteractive = MObj_DataHandler.GStr_Interactive
            objCollector.ErrorLogFileName = MObj_DataHandler.GStr_Path + "SELLETOErrorLog.Log"

            ' strCollection is passed as both the first and third argument.
            objCollector.CollectData(strCollection, strResource, strCollection, strDBName, iScanOption, blnRefreshData, lngWndHandle, strScanProfileName)
        End With

HandleExit:
        objCollector = Nothing
        ' On Error Resume Next keeps a failing final status read from re-entering HandleErrors;
        ' the read lets the caller see the collection's outcome.
        On Error Resume Next
        strStatus = GetReportStatus((MObj_DataHandler.GStr_Domain), strCollection, strDBName, blnIsInteractive)
        Exit Function

HandleErrors:
        ' Errors are logged under "Collect" and pass through HandleExit, so Collect keeps its
        ' value: False if the error came before it was set to True.
        Call WriteToLog(Err.Number, Err.Description, MODULE_NAME, "Collect")
        Resume HandleExit
    End Function

End Class
