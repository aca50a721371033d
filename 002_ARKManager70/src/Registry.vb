' Builds SQL text for viewing collected registry data and runs collection of that data for one
' host or a whole domain. Both paths read host, domain, tab caption and database settings from the
' shared DataHandler, so GObj_DataHandler must be set before any query property or Collect method
' is used. RegDisplayType chooses between the value table and the security table, and it shapes
' both the generated queries and the status source key. Collect checks earlier run status, may
' clear old rows, and then asks an external COM component to gather fresh data.
Option Strict Off
Option Explicit On 
Imports Microsoft.VisualBasic.Compatibility

<System.Runtime.InteropServices.ProgId("Registry_NET.Registry")> Public Class Registry
    Private m_DisplayType As String
    Private MObj_DataHandler As DataHandler

    ''' <summary>
    ''' Accepts an Object and assigns it to a DataHandler field, so with Option Strict Off the
    ''' conversion is only checked at run time.
    ''' </summary>
    WriteOnly Property GObj_DataHandler() As Object
        Set(ByVal Value As Object)
            MObj_DataHandler = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns four root hive names. VB6.CopyArray hands back a copy, so callers cannot change the
    ''' array that the next call builds.
    ''' </summary>
    ReadOnly Property Categories() As String()
        Get
            Dim StrArr_Category(3) As String

            StrArr_Category(0) = "HKEY_CLASSES_ROOT"
            StrArr_Category(1) = "HKEY_CURRENT_USER"
            StrArr_Category(2) = "HKEY_LOCAL_MACHINE"
            StrArr_Category(3) = "HKEY_USERS"

            Categories = VB6.CopyArray(StrArr_Category)
        End Get
    End Property

    ''' <summary>
    ''' "Value" selects tblRegistry. Any other text selects tblRegistrySecurity, and its first
    ''' character becomes the [State] filter in From.
    ''' </summary>
    Property RegDisplayType() As String
        Get
            RegDisplayType = m_DisplayType
        End Get
        Set(ByVal Value As String)
            m_DisplayType = Value
        End Set
    End Property

    ''' <summary>
    ''' A non-blank host filters on [Host Name], otherwise on [Domain Name]. The key comes from the
    ''' tab caption with "Registrys-" removed, so "Registrys-HKEY_USERS\X" filters on
    ''' "HKEY_USERS\X".
    ''' </summary>
    Private ReadOnly Property From() As String
        Get
            With MObj_DataHandler
                ' Len returns an Integer, and any nonzero length counts as True here.
                If Len(Trim(.GStr_Host)) Then
                    If RegDisplayType = "Value" Then
                        From = " From tblRegistry Where [Host Name] = " & Quotes(.GStr_Host) & " And [Key Path] = " & Quotes(Trim(Replace(.GStr_Tab, "Registrys-", "")))
                    Else
                        From = " From tblRegistrySecurity " & _
                        "Where [Host Name] = " & Quotes(.GStr_Host) & " " & _
                        "And [State] = " & Quotes(Left(RegDisplayType, 1)) & " " & _
                        "And [SecKey Name] = " & Quotes(Trim(Replace(.GStr_Tab, "Registrys-", "")))
                    End If
                Else
                    If RegDisplayType = "Value" Then
                        From = " From tblRegistry Where [Domain Name] = " & Quotes(.GStr_Domain) & " And [Key Path] = " & Quotes(Trim(Replace(.GStr_Tab, "Registrys-", "")))
                    Else
                        From = " From tblRegistrySecurity " & _
                                "Where [Domain Name] = " & Quotes(.GStr_Domain) & " " & _
                        "And [State] = " & Quotes(Left(RegDisplayType, 1)) & " " & _
                        "And [SecKey Name] = " & Quotes(Trim(Replace(.GStr_Tab, "Registrys-", "")))
                    End If
                End If
            End With
        End Get
    End Property

    ''' <summary>
    ''' Security views show [User Name] and [Permission] in place of the two value columns.
    ''' </summary>
    ReadOnly Property Fields() As String
        Get
            If RegDisplayType = "Value" Then
                Fields = "[Host Name], [Value Name], [Value Data]"
            Else
                Fields = "[Host Name], [User Name], [Permission]"
            End If
        End Get
    End Property

    ''' <summary>
    ''' Collect uses these two names to delete earlier rows, so a new table added here is also
    ''' cleared on refresh.
    ''' </summary>
    ReadOnly Property Tables() As String()
        Get
            Dim StrArr_Table(1) As String

            StrArr_Table(0) = "tblRegistry"
            StrArr_Table(1) = "tblRegistrySecurity"

            Tables = VB6.CopyArray(StrArr_Table)
        End Get
    End Property

    Private ReadOnly Property CustomFields() As String
        Get
            CustomFields = GetCustom(MObj_DataHandler)
        End Get
    End Property

    ''' <summary>
    ''' Uses only the built-in column list and ignores any custom selection.
    ''' </summary>
    ReadOnly Property DefaultQuery() As String
        Get
            DefaultQuery = "Select  " & Fields & From
        End Get
    End Property

    ''' <summary>
    ''' Custom columns from the DataHandler take precedence, and an empty custom list falls back to
    ''' Fields.
    ''' </summary>
    ReadOnly Property Query() As String
        Get
            Dim StrCustom As String

            StrCustom = CustomFields
            If Len(StrCustom) = 0 Then StrCustom = Fields
            Query = "Select  " & StrCustom & From
        End Get
    End Property

    ReadOnly Property IsFiltered() As Boolean
        Get
            IsFiltered = Len(GetFilter(MObj_DataHandler)) <> 0
        End Get
    End Property

    ReadOnly Property IsCustomized() As Boolean
        Get
            IsCustomized = Len(GetCustom(MObj_DataHandler)) <> 0
        End Get
    End Property

    ''' <summary>
    ''' Returns False only when the user cancels the prompt. Every other path returns True, and the
    ''' final status is passed back through AStr_Status.
    ''' </summary>
    Public Function Collect(ByRef AStr_Status As String, ByVal ABForced As Boolean, ByVal AStr_RegDisplayType As Object) As Boolean
        With MObj_DataHandler
            ' Drops the grid's columns before new data is gathered, so none of the old layout
            ' remains.
            .GGrid.ColumnCount = 0

            RegDisplayType = AStr_RegDisplayType
            Collect = True

            ' The status source key is this letter plus domain, with "\host" appended when a host
            ' is set. For example, Value, CORP and PC1 give "VCORP\PC1", and no host gives
            ' "VCORP".
            Dim StrType As String = IIf(RegDisplayType = "Value", "V", "P")

            Dim ShortI As Short
            Dim BRefresh As Boolean = ABForced

            ' A forced call skips the status check entirely and always refreshes.
            If ABForced Then
            Else
                AStr_Status = GetReportStatus(IIf(.GStr_Host <> "", StrType & .GStr_Domain & "\" & .GStr_Host, StrType & .GStr_Domain), .CollectionKey(), .DbName("."), MObj_DataHandler.GStr_Interactive = "Y")

                ' A finished or failed earlier run is reported as is, and nothing is collected
                ' again.
                If AStr_Status = "Error" Then Exit Function
                If AStr_Status = "Done" Then Exit Function
                If AStr_Status = "Cancelled" Then
                    ' Without interactive mode, a cancelled run is left alone and no prompt is
                    ' shown.
                    If MObj_DataHandler.GStr_Interactive <> "Y" Then Exit Function
                    Select Case MsgBox("The previous data collection was canceled." & vbCrLf & "Do you want to refresh data ?", MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question, "SELLETO")
                        Case MsgBoxResult.Cancel
                            Collect = False
                            Exit Function
                        Case MsgBoxResult.No
                            Exit Function
                        Case MsgBoxResult.Yes
                            BRefresh = True
                        Case Else
                    End Select
                End If
            End If

            ' Deletes earlier rows for this host or domain from both data tables. In domain mode,
            ' status rows are matched with Like "VCORP%", which also covers per-host entries such
            ' as "VCORP\PC1".
            If BRefresh Then
                For ShortI = 0 To UBound(Tables)
                    Zap(Tables(ShortI), .DbName("."), IIf(.GStr_Host <> "", "[Host Name]=", "[Domain Name]=") & IIf(.GStr_Host <> "", Quotes(.GStr_Host), Quotes(.GStr_Domain)))
                Next

                Zap("tblStatus", .DbName("."), IIf(.GStr_Host <> "", "Src = " & Quotes(StrType & .GStr_Domain & "\" & .GStr_Host), "Src Like " & Quotes(StrType & .GStr_Domain & "%")) & " And ReportName=" & Quotes(.CollectionKey()))
            End If

            Dim ARKInfo As Object
            ' The COM object writes its results straight into the database named by DbName("."),
            ' with errors logged to the file under GStr_Path.
            ARKInfo = CreateObject("ARKSupport70.ARKInfo")
            ARKInfo.bstrInteractive = MObj_DataHandler.GStr_Interactive
            ARKInfo.ErrorLogFileName = MObj_DataHandler.GStr_Path & "SELLETOErrorLog.Log"

            ARKInfo.GetRegistryInfo(.GStr_Domain, .GStr_Host, .CollectionKey(), .DbName("."), RegDisplayType)

            ' Releases the COM reference before status is read again.
            ARKInfo = Nothing

            ' Reads the status again after collection so the caller sees the outcome of this run.
            AStr_Status = GetReportStatus(IIf(.GStr_Host <> "", StrType & .GStr_Domain & "\" & .GStr_Host, StrType & .GStr_Domain), .CollectionKey(), .DbName("."), MObj_DataHandler.GStr_Interactive = "Y")
        End With
    End Function

    ''' <summary>
    ''' Same status check and refresh steps as Collect, but the collector used depends on the
    ''' collection key.
    ''' </summary>
    Public Function Collect_temp(ByRef AStr_Status As String, ByVal ABForced As Boolean, ByVal AStr_RegDisplayType As Object) As Boolean
        With MObj_DataHandler
            .GGrid.ColumnCount = 0

            RegDisplayType = AStr_RegDisplayType
            Collect_temp = True

            Dim StrType As String = IIf(RegDisplayType = "Value", "V", "P")

            Dim ShortI As Short
            Dim ArkRegistry As Object
            Dim BRefresh As Boolean = ABForced

            If ABForced Then
            Else
                AStr_Status = GetReportStatus(IIf(.GStr_Host <> "", StrType & .GStr_Domain & "\" & .GStr_Host, StrType & .GStr_Domain), .CollectionKey(), .DbName("."), MObj_DataHandler.GStr_Interactive = "Y")

                If AStr_Status = "Error" Then Exit Function
                If AStr_Status = "Done" Then Exit Function
                If AStr_Status = "Cancelled" Then
                    If MObj_DataHandler.GStr_Interactive <> "Y" Then Exit Function
                    Select Case MsgBox("The previous data collection was canceled." & vbCrLf & "Do you want to refresh data ?", MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question, "SELLETO")
                        Case MsgBoxResult.Cancel
                            Collect_temp = False
                            Exit Function
                        Case MsgBoxResult.No
                            Exit Function
                        Case MsgBoxResult.Yes
                            BRefresh = True
                        Case Else
                    End Select
                End If
            End If

            If BRefresh Then
                For ShortI = 0 To UBound(Tables)
                    Zap(Tables(ShortI), .DbName("."), IIf(.GStr_Host <> "", "[Host Name]=", "[Domain Name]=") & IIf(.GStr_Host <> "", Quotes(.GStr_Host), Quotes(.GStr_Domain)))
                Next

                Zap("tblStatus", .DbName("."), IIf(.GStr_Host <> "", "Src = " & Quotes(StrType & .GStr_Domain & "\" & .GStr_Host), "Src Like " & Quotes(StrType & .GStr_Domain & "%")) & " And ReportName=" & Quotes(.CollectionKey()))
            End If

            ' Keys without "Wow6432Node" go to the COM collector. Keys containing it go to the
            ' RegistryEnumeration class, which also receives the application path and the target
            ' name "RegistryValues".
            If .CollectionKey().Contains("Wow6432Node") = False Then
                Dim ARKInfo As Object
                ARKInfo = CreateObject("ARKSupport70.ARKInfo")
                ARKInfo.bstrInteractive = MObj_DataHandler.GStr_Interactive
                ARKInfo.ErrorLogFileName = MObj_DataHandler.GStr_Path & "SELLETOErrorLog.Log"

                ARKInfo.GetRegistryInfo(.GStr_Domain, .GStr_Host, .CollectionKey(), .DbName("."), RegDisplayType)

                ARKInfo = Nothing
            Else
                ArkRegistry = New ValroTro.RegistryEnumeration
                ArkRegistry.IsInteractive = MObj_DataHandler.GStr_Interactive
                ArkRegistry.ErrorLogFileName = MObj_DataHandler.GStr_Path & "SELLETOErrorLog.Log"
                ArkRegistry.Apppath = MObj_DataHandler.GStr_Path
                ' This branch passes the raw AStr_RegDisplayType argument and GStrDomain, where
                ' the COM branch uses RegDisplayType and GStr_Domain.
                ArkRegistry.CollectRegistryKeyValues(.GStr_Host, .CollectionKey(), .DbName("."), AStr_RegDisplayType, MObj_DataHandler.GStrDomain, "RegistryValues")

                ArkRegistry = Nothing
            End If

            ' Status is recomputed with the same source key used for the earlier check and the
            ' deletes.
            AStr_Status = GetReportStatus(IIf(.GStr_Host <> "", StrType & .GStr_Domain & "\" & .GStr_Host, StrType & .GStr_Domain), .CollectionKey(), .DbName("."), MObj_DataHandler.GStr_Interactive = "Y")
        End With
    End Function

End Class
