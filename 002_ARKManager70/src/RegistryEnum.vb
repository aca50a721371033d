' Builds the SQL for a per-host registry key report and runs its data collection. Collect and
' Collect_temp share one gate on the previous status string. Each clears stored rows, passes the
' host, collection key and database to an outside collector, then writes the refreshed status back
' through the ByRef argument. The query properties read the host and tab from the DataHandler
' given through GObj_DataHandler, so it must be set before From, Query, DefaultQuery or either
' collect method is used. Collect_temp also needs the window handle, owner form and connection
' manager set first.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
<System.Runtime.InteropServices.ProgId("RegistryEnum_NET.RegistryEnum")> Public Class RegistryEnum
	
	''' <summary>
	''' Supplies the host, tab caption, paths, grid and database name for every query and
	''' collection.
	''' </summary>
	Private MObj_DataHandler As DataHandler
	
	'clienthandle required to collect registry data from server
	Public _clienthandle As Integer
	
	'Owner of the Form
	Private _objCurrentOwner As System.Windows.Forms.Form
	Public Property CurrentOwner() As System.Windows.Forms.Form
		Get
			CurrentOwner = _objCurrentOwner
		End Get
		Set(ByVal Value As System.Windows.Forms.Form)
			_objCurrentOwner = Value
		End Set
	End Property
	
	'Object Holds ConnectionMgr instance
	Private objConnectionMGR As Object
	Public WriteOnly Property ConnectionMGRObject() As Object
		Set(ByVal Value As Object)
			objConnectionMGR = Value
		End Set
	End Property
	
	''' <summary>
	''' Takes Object so late-bound callers can pass it; CType throws if the value is not a
	''' DataHandler.
	''' </summary>
	Public WriteOnly Property GObj_DataHandler() As Object
		Set(ByVal Value As Object)
			' Reference the received object as a DataHandler.
			MObj_DataHandler = CType(Value, DataHandler)
		End Set
	End Property
	
	Public Property ClientWindowHandle() As Integer
		Get
			ClientWindowHandle = _clienthandle
		End Get
		Set(ByVal Value As Integer)
			_clienthandle = Value
		End Set
	End Property
	
	'Categories gets name of the RegistryRootKey
	Public ReadOnly Property Categories() As String()
		Get
			' An upper bound of 4 gives five slots, one per root key; CopyArray hands the caller
			' its own copy.
			Dim MStr_Exports(4) As String
			
			MStr_Exports(0) = "HKEY_LOCAL_MACHINE"
			MStr_Exports(1) = "HKEY_USERS"
			MStr_Exports(2) = "HKEY_CURRENT_CONFIG"
			MStr_Exports(3) = "HKEY_CLASSES_ROOT"
			MStr_Exports(4) = "HKEY_CURRENT_USER"
            
			Categories = VB6.CopyArray(MStr_Exports)
		End Get
	End Property
	
	'From gets from which table data is to be fetched
	Private ReadOnly Property From() As String
		Get
			With MObj_DataHandler
				' The root key is the tab caption without its prefix, so a tab of
				' "Registrys-HKEY_USERS" gives "HKEY_USERS". Host names are stored with a leading
				' "\\", so host SRV matches "\\SRV".
				From = " From tblRegistryEnum" & " Where [Host Name] = " & Quotes("\\" & .GStr_Host) & " And [Root Key] = " & Quotes(VB.Trim(Replace(.GStr_Tab, "Registrys-", "")))
			End With
		End Get
	End Property
	
	'Fields gets the customizable columns
	Public ReadOnly Property Fields() As String
		Get
			Fields = "[Sub Key], [Key Type]"
		End Get
	End Property
	
	'Tables gets the table names in db
	Private ReadOnly Property Tables() As String()
		Get
			' The upper bound is 0, so the clearing loop in the collect methods runs exactly once.
			Dim tables_definition(0) As String
			
			tables_definition(0) = "tblRegistryEnum"
            
			Tables = VB6.CopyArray(tables_definition)
		End Get
	End Property
	
	Private ReadOnly Property CustomFields() As String
		Get
			CustomFields = GetCustom(MObj_DataHandler)
		End Get
	End Property
	
	'DefaultQuery gets the default query, when columns are not customized
	Public ReadOnly Property DefaultQuery() As String
		Get
			DefaultQuery = "Select " & " " & Fields & From
		End Get
	End Property
	
	'Query get the customize query is selected
	Public ReadOnly Property Query() As String
		Get
			Dim TempCust As String
			TempCust = CustomFields
			' An empty custom column list falls back to the Sub Key and Key Type columns, and
			' Query then equals DefaultQuery.
			If VB.Len(TempCust) = 0 Then TempCust = Fields
			Query = "Select " & " " & TempCust & From
		End Get
	End Property
	
	'IsFiltered indicates whether the report is filtered or not
	Public ReadOnly Property IsFiltered() As Boolean
		Get
			IsFiltered = VB.Len(GetFilter(MObj_DataHandler)) <> 0
		End Get
	End Property
	
	'IsCustomized indicates whether the report is customized or not
	Public ReadOnly Property IsCustomized() As Boolean
		Get
			IsCustomized = VB.Len(GetCustom(MObj_DataHandler)) <> 0
		End Get
	End Property
	
	''' <summary>
	''' Returns False only when the user picks Cancel at the refresh prompt; every other path, early
	''' exits included, returns True.
	''' </summary>
	Public Function Collect(ByRef AStr_Status As String, ByVal ABForced As Boolean, ByVal AStr_RegDisplayType As Object) As Boolean
		Dim LInt_Count2 As Short
		Dim LObj_ARKInfo As Object
		Dim Result As MsgBoxResult
		Dim LBln_ClearOld As Boolean
		
		With MObj_DataHandler
			' The grid columns are cleared first, so they are emptied even when the method exits
			' early.
			.GGrid.ColumnCount = 0
			
			Collect = True
			LBln_ClearOld = ABForced
			' Unforced runs first delete the status rows of every "\\" host and all registry rows,
			' then act on the prior status. Error and Done stop here, and any other status goes on
			' to collect.
			If Not ABForced Then
				Zap("tblStatus", .DbName(), "[Src] like '\\%'")
				Zap("tblRegistryEnum", .DbName(), "")
				
				If AStr_Status = "Error" Then
					Exit Function
				ElseIf AStr_Status = "Done" Then
					Exit Function
				ElseIf AStr_Status = "Cancelled" Then
					' Cancelled runs that are not interactive stop without a prompt.
					If MObj_DataHandler.GStr_Interactive <> "Y" Then Exit Function
					' AbortRetryIgnore (2) Or OkCancel (1) equals 3, the YesNoCancel button set,
					' which is why the answer is tested for Cancel, No and Yes.
					Result = MsgBox("The previous data collection was canceled." & vbNewLine & "Do you want to refresh data ?", MsgBoxStyle.Question Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.OkCancel, "SELLETO")
					If Result = MsgBoxResult.Cancel Then
						Collect = False
						Exit Function
					ElseIf Result = MsgBoxResult.No Then 
						Exit Function
					ElseIf Result = MsgBoxResult.Yes Then 
						LBln_ClearOld = True
					End If
				End If
			End If
			
			' Forced runs, or a Yes answer, remove only this host's rows and its status row for
			' the current collection key.
			If LBln_ClearOld Then
				For LInt_Count2 = 0 To UBound(Tables)
					Zap((Tables(LInt_Count2)), .DbName(), "[Host Name]=" & Quotes("\\" & .GStr_Host))
				Next 
				' The status row is matched on the host name with the same "\\" prefix, together
				' with the collection key.
				Zap("tblStatus", .DbName(), "Src=" & Quotes("\\" & .GStr_Host) & " And " & "ReportName=" & Quotes(.CollectionKey()))
			End If
			
            ' Late-bound through its ProgID. It is given the database named by DbName(".") and is
            ' released as soon as EnumRegistryKey returns.
            LObj_ARKInfo = CreateObject("ARKSupport70.ARKInfo")

            LObj_ARKInfo.bstrInteractive = MObj_DataHandler.GStr_Interactive
            LObj_ARKInfo.ErrorLogFileName = MObj_DataHandler.GStr_Path & "SELLETOErrorLog.Log"
            LObj_ARKInfo.EnumRegistryKey(.GStr_Host, .CollectionKey(), .DbName("."), AStr_RegDisplayType)
            LObj_ARKInfo = Nothing
            'Code to show status of data collection in UI
            AStr_Status = GetReportStatus("\\" & .GStr_Host, .CollectionKey(), .DbName(), MObj_DataHandler.GStr_Interactive = "Y")

        End With

    End Function
    ''' <summary>
    ''' Uses the same status gate and clearing as Collect. It collects through a RegistryEnumeration
    ''' object that also gets the window handle, owner form, connection manager, application path,
    ''' domain and a "RegistryKeys" label.
    ''' </summary>
    Public Function Collect_temp(ByRef AStr_Status As String, ByVal ABForced As Boolean, ByVal AStr_RegDisplayType As Object) As Boolean
        Dim LInt_Count2 As Short
        Dim LObj_RegEnum As Object
        Dim Result As MsgBoxResult
        Dim LBln_ClearOld As Boolean
        With MObj_DataHandler
            .GGrid.ColumnCount = 0
            Collect_temp = True
            LBln_ClearOld = ABForced
            If Not ABForced Then
                Zap("tblStatus", .DbName(), "[Src] like '\\%'")
                Zap("tblRegistryEnum", .DbName(), "")
                If AStr_Status = "Error" Then
                    Exit Function
                ElseIf AStr_Status = "Done" Then
                    Exit Function
                ElseIf AStr_Status = "Cancelled" Then
                    If MObj_DataHandler.GStr_Interactive <> "Y" Then Exit Function
                    Result = MsgBox("The previous data collection was canceled." & vbNewLine & "Do you want to refresh data ?", MsgBoxStyle.Question Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.OkCancel, "SELLETO")
                    If Result = MsgBoxResult.Cancel Then
                        Collect_temp = False
                        Exit Function
                    ElseIf Result = MsgBoxResult.No Then
                        Exit Function
                    ElseIf Result = MsgBoxResult.Yes Then
                        LBln_ClearOld = True
                    End If
                End If
            End If
            If LBln_ClearOld Then
                For LInt_Count2 = 0 To UBound(Tables)
                    Zap((Tables(LInt_Count2)), .DbName(), "[Host Name]=" & Quotes("\\" & .GStr_Host))
                Next
                Zap("tblStatus", .DbName(), "Src=" & Quotes("\\" & .GStr_Host) & " And " & "ReportName=" & Quotes(.CollectionKey()))
            End If
            LObj_RegEnum = New ValroTro.RegistryEnumeration
            LObj_RegEnum.IsInteractive = MObj_DataHandler.GStr_Interactive
            LObj_RegEnum.ErrorLogFileName = MObj_DataHandler.GStr_Path & "SELLETOErrorLog.Log"
            ' These values must be assigned before CollectRegistryKeys, since the collector
            ' receives them only through these properties.
            LObj_RegEnum.Currenthandle = ClientWindowHandle
            LObj_RegEnum.CollectionFormowner = CurrentOwner
            LObj_RegEnum.ConnectionMGRObject = objConnectionMGR
            'properties required for data collection
            'passing handle to the dll (OCX control) ,which can be used to update the GUI.
            LObj_RegEnum.Apppath = MObj_DataHandler.GStr_Path
            ' Unlike Collect, this passes DbName() with no argument, and the domain comes from the
            ' DataHandler.
            LObj_RegEnum.CollectRegistryKeys(.GStr_Host, .CollectionKey(), .DbName(), AStr_RegDisplayType, MObj_DataHandler.GStrDomain, "RegistryKeys")
            LObj_RegEnum = Nothing
            'Code to show status of data collection in UI
            AStr_Status = GetReportStatus("\\" & .GStr_Host, .CollectionKey(), .DbName(), MObj_DataHandler.GStr_Interactive = "Y")
        End With
    End Function
End Class
