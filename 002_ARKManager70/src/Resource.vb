' Builds the SQL that lists one resource category for one host, and drives the collection that
' fills the tables behind it. The category is the data handler's tab name with its "Resources-"
' prefix removed. From, Fields, GroupBy and OrderBy each switch on that name, and Query joins them
' with the handler's custom field list and filter. Collect sends the folder and file tabs to
' CollectFolders and CollectFiles. For every other tab it checks the stored report status, clears
' the host's old rows and asks a COM collector created by ProgID to write fresh ones. The data
' handler must be assigned through GObj_DataHandler before any query or collection member is read,
' since all of them dereference it.
Option Strict Off
Option Explicit On
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.Compatibility
<ProgId("Resource_NET.Resource")> Public Class Resource
	
	''' <summary>
	''' Compared with "Contents" to pick the folder listing's table, fields and grouping, and passed
	''' unchanged to the folder collector.
	''' </summary>
	Dim m_strListOption As String
    ''' <summary>
    ''' Passed unchanged to both the folder and the file collector; nothing here parses or checks
    ''' it.
    ''' </summary>
    Dim m_strShares As String
	''' <summary>
	''' Used only as an argument to GetFolderDetails.
	''' </summary>
	Dim m_iListWhat As Short
    ''' <summary>
    ''' This field, the permission flag and the sub-folder level are passed to both the folder and
    ''' the file collector.
    ''' </summary>
    Dim m_blnEnumerate As Boolean
	Dim m_blnHideIndenticalPermissions As Boolean
	Dim m_iSubFolderLevel As Short
	
	''' <summary>
	''' Shared by every query builder and collector; it stays Nothing until GObj_DataHandler is set,
	''' so reading Query, Tables or Collect before then fails.
	''' </summary>
	Dim MObj_DataHandler As DataHandler
	
	''' <summary>
	''' Typed Object for late-bound callers; with Option Strict Off the value is converted to
	''' DataHandler when assigned, so an object of another type fails at this setter.
	''' </summary>
	Public WriteOnly Property GObj_DataHandler() As Object
		Set(ByVal Value As Object)
			MObj_DataHandler = Value
		End Set
	End Property
	
    Public Property ListOfShares() As String
        Get
            ListOfShares = m_strShares
        End Get
        Set(ByVal Value As String)
            m_strShares = Value
        End Set
    End Property
	
	Public Property ListOption() As String
		Get
			ListOption = m_strListOption
		End Get
        Set(ByVal Value As String)
            m_strListOption = Value
        End Set
    End Property
	
	Public Property ListWhat() As Short
		Get
			ListWhat = m_iListWhat
		End Get
        Set(ByVal Value As Short)
            m_iListWhat = Value
        End Set
    End Property
	
	Public Property Enumerate() As Boolean
		Get
			Enumerate = m_blnEnumerate
		End Get
        Set(ByVal Value As Boolean)
            m_blnEnumerate = Value
        End Set
    End Property
	
	Public Property SubFolderLevel() As Short
		Get
			SubFolderLevel = m_iSubFolderLevel
		End Get
        Set(ByVal Value As Short)
            m_iSubFolderLevel = Value
        End Set
    End Property
	
	Public Property HideIdenticalPermissions() As Boolean
		Get
			HideIdenticalPermissions = m_blnHideIndenticalPermissions
		End Get
        Set(ByVal Value As Boolean)
            m_blnHideIndenticalPermissions = Value
        End Set
    End Property
	
    ''' <summary>
    ''' Builds a new array on each read, so a caller that changes the returned array does not affect
    ''' later reads.
    ''' </summary>
    Public ReadOnly Property Categories() As String()
        Get
            Categories = New String() {"Shares", "Disks", "Printers", "Current Sessions", "Replication", "Open Files", "Data Sources", "Scheduled Tasks", "Others"}
        End Get
    End Property
	
	''' <summary>
	''' A subset of Categories, also rebuilt on each read.
	''' </summary>
	Public ReadOnly Property CompCategories() As String()
		Get
			CompCategories = New String() {"Disks", "Printers", "Data Sources", "Scheduled Tasks"}
		End Get
	End Property
	
	Private ReadOnly Property GroupBy() As String
		Get
			' The prefix is stripped, so a tab of "Resources-Folders" is matched here as
			' "Folders".
			Select Case Replace(MObj_DataHandler.GStr_Tab, "Resources-", "")
				Case "Folders"
					' The grouping columns match the Fields list for this tab, which collapses
					' duplicate rows produced by the security join. The Contents listing reads
					' tblFolders alone, with its own fields, so it is not grouped.
					If ListOption = "Contents" Then
						GroupBy = ""
					Else
						GroupBy = " GROUP BY [Share Name], [Folder Path], [Sub-Folders], [Owner], [User Name], [Security], [Inherited], [Apply To]"
					End If
				Case "Files"
					' [SNo] is grouped as well, because OrderBy sorts on it and a grouped query
					' can only order by grouped columns.
					GroupBy = " GROUP BY [Share Name], [Folder/File Path], [Folder/File Name], [Folder/File Type], [Owner], [User Name], [Security], [Inherited], [Apply To], [SNo]"
				Case Else
					GroupBy = ""
			End Select
		End Get
	End Property
	
	Private ReadOnly Property OrderBy() As String
		Get
            ' Tabs other than Files leave this Nothing, which concatenates as an empty string in
            ' Query.
            OrderBy = Nothing
			Select Case Replace(MObj_DataHandler.GStr_Tab, "Resources-", "")
				Case "Files"
                    OrderBy = " ORDER BY [SNo], [Folder/File Type] DESC"
			End Select
		End Get
	End Property
	
	Private ReadOnly Property From() As String
		Get
			' Every non-empty result ends in a Where clause on the host name with "\\" prefixed,
			' which is why Query appends the filter with And. For host SRV1 on Printers, the
			' result is " From tblPrinter Where [Host Name]=" followed by Quotes("\\SRV1").
			Select Case Replace(MObj_DataHandler.GStr_Tab, "Resources-", "")
				Case "Shares"
                    ' Joins each share to its security rows by host and by share name matched to
                    ' SecShareName, giving one row per share per user entry.
                    From = " From tblDisk, tblDiskSecurity Where tblDisk.[Host Name]=" & Quotes("\\" & MObj_DataHandler.GStr_Host) & " And tblDisk.[Host Name] = tblDiskSecurity.[Host Name] And [Share Name]=SecShareName"
				Case "Folders"
                    If ListOption = "Contents" Then
                        From = " From tblFolders Where tblFolders.[Host Name]=" & Quotes("\\" & MObj_DataHandler.GStr_Host)
                    Else
                        ' Security rows are matched on share, folder path and sub-folder name
                        ' together, so a folder name that repeats under another path is kept
                        ' apart.
                        From = " From tblFolders, tblFolderSecurity Where tblFolders.[Host Name]=" & Quotes("\\" & MObj_DataHandler.GStr_Host) & " And tblFolders.[Host Name] = tblFolderSecurity.[Host Name] And [Sub-Folders]= [SecFolderName] And [Folder Path]=[SecFolderPath] And [Share Name]=[SecShareName]"
                    End If
				Case "Files"
                    ' Same three-way match as the folder security join, on file path, file name
                    ' and share.
                    From = " From tblFiles, tblFileSecurity Where tblFiles.[Host Name]=" & Quotes("\\" & MObj_DataHandler.GStr_Host) & " And tblFiles.[Host Name] = tblFileSecurity.[Host Name] And [Folder/File Name]=[SecFolder/FileName] And [Folder/File Path]= [SecFolder/FilePath] And [Share Name]=[SecShareName]"
				Case "Disks"
					From = " From tblDrive Where [Host Name]=" & Quotes("\\" & MObj_DataHandler.GStr_Host)
				Case "Printers"
					From = " From tblPrinter Where [Host Name]=" & Quotes("\\" & MObj_DataHandler.GStr_Host)
				Case "Current Sessions"
					From = " From tblCurrent Where [Host Name]=" & Quotes("\\" & MObj_DataHandler.GStr_Host)
				Case "Replication"
					From = " From tblReplications Where [Host Name]=" & Quotes("\\" & MObj_DataHandler.GStr_Host)
				Case "Open Files"
					From = " From tblOpenFiles Where [Host Name]=" & Quotes("\\" & MObj_DataHandler.GStr_Host)
				Case "Data Sources"
					From = " From tblDSN Where [Host Name]=" & Quotes("\\" & MObj_DataHandler.GStr_Host)
				Case "Scheduled Tasks"
					From = " From tblScheduledTasks Where [Host Name]=" & Quotes("\\" & MObj_DataHandler.GStr_Host)
				Case "Others"
					From = " From tblOther Where [Host Name]=" & Quotes("\\" & MObj_DataHandler.GStr_Host)
				Case Else
					From = ""
			End Select
		End Get
	End Property
	
	''' <summary>
	''' Lists the tables Collect clears for the host before a fresh collection. Shares, Disks and
	''' Others share one set, so collecting any of them clears all four tables. Folders and Files
	''' are not listed because Collect hands them to routines that use FoldersReportTables and
	''' FilesReportTables.
	''' </summary>
	Public ReadOnly Property Tables() As String()
		Get
			Tables = Nothing
			Select Case Replace(MObj_DataHandler.GStr_Tab, "Resources-", "")
				Case "Shares", "Disks", "Others"
					Tables = New String() {"tblDisk", "tblDiskSecurity", "tblDrive", "tblOther"}
				Case "Printers"
					Tables = New String() {"tblPrinter"}
				Case "Scheduled Tasks"
					Tables = New String() {"tblScheduledTasks"}
				Case "Current Sessions"
					Tables = New String() {"tblCurrent"}
				Case "Replication"
					Tables = New String() {"tblReplications"}
				Case "Open Files"
					Tables = New String() {"tblOpenFiles"}
				Case "Data Sources"
					Tables = New String() {"tblDSN"}
			End Select
		End Get
	End Property
	
	''' <summary>
	''' Used by DefaultQuery, and by Query when the handler supplies no custom field list.
	''' </summary>
	Public ReadOnly Property Fields() As String
		Get
			Select Case Replace(MObj_DataHandler.GStr_Tab, "Resources-", "")
				Case "Shares"
					Fields = "[Share Name], [Path], [User Name], [Security], [Maximum Uses], [Comment]"
				Case "Folders"
                    If ListOption = "Contents" Then
                        Fields = "[Folder Name], [Folder Path]"
                    Else
                        Fields = "[Share Name], [Folder Path], [Sub-Folders], [Owner], [User Name], [Security], [Inherited], [Apply To]"
                    End If
				Case "Files"
                    Fields = "[Share Name], [Folder/File Path], [Folder/File Name], [Folder/File Type], [Owner], [User Name], [Security], [Inherited], [Apply To]"
				Case "Disks"
					' Capacity is aliased so the grid column header shows its unit.
					Fields = "[Drive], Capacity As [Capacity (MB)], [Space Used (MB)], [Space Free (MB)]"
				Case "Printers"
					Fields = "[Printer Name], [Share Name], [Port Name], [Comment], [Driver Name]"
				Case "Current Sessions"
					Fields = "[Client], [User], [Opens], [Time], [Idle Time]"
				Case "Replication"
					Fields = "[Type], [Path], [Locks], [Lock Time], [Extent], [Integrity], [Last Update]"
				Case "Open Files"
					Fields = "[Open File], [Accessed By],[Locks], [Read], [Write], [Create]"
				Case "Data Sources"
					Fields = "[DSN Type], [DSN Name], [Description], [Driver Name], [Driver Version]"
				Case "Scheduled Tasks"
					Fields = "[Task Name], [Application], [Start in], [Run As], [Enabled], [Comments], [Schedule Description], [Next Run Time], [Last Run Time], [Status], [Last Result], [Creator],[Delete if not scheduled again],[Start if idle],[Stop if ceases to idle],[Dont start if on batteries],[Stop if going on batteries],[Wake computer to run task]"
                Case "Others"
                    Fields = "[Resource Name], [Maximum Uses], [Path]"
                Case Else
                    Fields = ""
            End Select
        End Get
    End Property
	
	''' <summary>
	''' The folder-listing tables CollectFolders clears for the host; tblShares is cleared along
	''' with the folder and security tables.
	''' </summary>
	Private ReadOnly Property FoldersReportTables() As String()
		Get
            FoldersReportTables = New String() {"tblShares", "tblFolders", "tblFolderSecurity"}
		End Get
	End Property
	
	''' <summary>
	''' The file-listing tables CollectFiles clears for the host, again including tblShares.
	''' </summary>
	Private ReadOnly Property FilesReportTables() As String()
		Get
            FilesReportTables = New String() {"tblShares", "tblFiles", "tblFileSecurity"}
		End Get
	End Property
	
	Private ReadOnly Property CustomFields() As String
		Get
			' An empty result means no custom field list, and Query then falls back to Fields.
			CustomFields = GetCustom(MObj_DataHandler)
		End Get
	End Property
	
	Private ReadOnly Property Filter() As String
		Get
			' An empty result means no filter, and Query then adds nothing after the host clause.
			Filter = GetFilter(MObj_DataHandler)
		End Get
	End Property
	
	''' <summary>
	''' Gives the plain listing for the tab, ignoring custom fields, filter, grouping and ordering.
	''' </summary>
	Public ReadOnly Property DefaultQuery() As String
		Get
            Select Case Replace(MObj_DataHandler.GStr_Tab, "Resources-", "")
                Case "Disk"
                    DefaultQuery = "Select  [Drive], Capacity, SpaceUsed, SpaceFree" & From
                Case Else
                    DefaultQuery = "Select  " & Fields & From
            End Select
        End Get
    End Property
	
	''' <summary>
	''' Puts the clauses together in SQL order: fields, From with its host Where, the extra filter,
	''' GROUP BY, then ORDER BY. For Current Sessions with no custom fields and the filter
	''' [User]='A', the result is "Select  [Client], [User], [Opens], [Time], [Idle Time] From
	''' tblCurrent Where [Host Name]=" followed by the quoted host and " And [User]='A'".
	''' </summary>
	Public ReadOnly Property Query() As String
		Get
			Dim mStr_Fields As String
			Dim mStr_Where As String
			
			mStr_Fields = CustomFields
			If Len(mStr_Fields) = 0 Then mStr_Fields = Fields
			
			mStr_Where = Filter
			' And rather than Where, because From already opened the Where clause with the host
			' condition.
			If Len(mStr_Where) <> 0 Then mStr_Where = " And " & mStr_Where
			Query = "Select  " & mStr_Fields & From & mStr_Where & GroupBy & OrderBy
		End Get
    End Property
	
	Public ReadOnly Property IsFiltered() As Boolean
		Get
			' Calls GetFilter afresh on each read, so the answer follows the handler's current
			' state.
			IsFiltered = (Len(GetFilter(MObj_DataHandler)) <> 0)
		End Get
	End Property
	
	Public ReadOnly Property IsCustomized() As Boolean
		Get
			' Calls GetCustom afresh on each read, like IsFiltered.
			IsCustomized = (Len(GetCustom(MObj_DataHandler)) <> 0)
		End Get
	End Property
	
    ''' <summary>
    ''' Returns True unless the user chooses Cancel at the prompt. AStr_Status comes back holding
    ''' the report status read after collection, or the stored status when no collection runs.
    ''' </summary>
    Public Function Collect(ByRef AStr_Status As String, ByVal ABForced As Boolean) As Boolean
		Dim mI As Short
		Dim mOBJ_ARKInfo As Object
		Dim mInt_MsgBoxResult As MsgBoxResult
		Dim mOBJ_DataHandler As DataHandler
		
		mOBJ_DataHandler = Me.MObj_DataHandler
		' Clears the grid's columns so they are rebuilt from the next result.
		mOBJ_DataHandler.GGrid.ColumnCount = 0
		
		' Matches the full tab name, unlike the query members, which strip the "Resources-"
		' prefix.
		Select Case mOBJ_DataHandler.GStr_Tab
			Case "Resources-Folders"
				Collect = CollectFolders(AStr_Status, ABForced)
			Case "Resources-Files"
				Collect = CollectFiles(AStr_Status, ABForced)
			Case Else
				Collect = True
				' When forced, the status check is skipped and the old rows are always deleted
				' before collecting.
				If Not ABForced Then
                    ' The status is looked up by the host with "\\" prefixed and by the collection
                    ' key; the last argument tells GetReportStatus whether the run is interactive.
                    AStr_Status = GetReportStatus("\\" & mOBJ_DataHandler.GStr_Host, mOBJ_DataHandler.CollectionKey(), mOBJ_DataHandler.DbName, MObj_DataHandler.GStr_Interactive = "Y")
                    Select Case AStr_Status
                        ' An existing "Error" or "Done" report is kept as it is, and the function
                        ' returns True without collecting.
                        Case "Error", "Done"
                            Exit Function
                        Case "Cancelled"
                            ' Non-interactive runs keep the cancelled data rather than prompt.
                            If MObj_DataHandler.GStr_Interactive <> "Y" Then Exit Function
                            mInt_MsgBoxResult = MsgBox("The previous data collection was canceled." & vbCrLf & "Do you want to refresh data ?", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, "SELLETO")
                            ' Cancel returns False, No keeps the old data and returns True, and
                            ' Yes falls through to the deletion below and collects again.
                            If mInt_MsgBoxResult = MsgBoxResult.Cancel Then
                                Collect = False
                                Exit Function
                            ElseIf mInt_MsgBoxResult = MsgBoxResult.No Then
                                Exit Function
                            ElseIf mInt_MsgBoxResult <> MsgBoxResult.Yes Then
                                GoTo CollectData
                            End If
                        ' Any other status goes straight to collection without deleting rows
                        ' first.
                        Case Else
                            GoTo CollectData
                    End Select
                End If
                ' Deletes only this host's rows from each table in Tables.
                For mI = 0 To UBound(Tables)
                    Zap(Tables(mI), mOBJ_DataHandler.DbName, "[Host Name]=" & Quotes("\\" & mOBJ_DataHandler.GStr_Host))
                Next
                ' Removes the status row for this host and report, so the stored status no longer
                ' reflects the earlier collection.
                Zap("tblStatus", mOBJ_DataHandler.DbName, "Src=" & Quotes("\\" & mOBJ_DataHandler.GStr_Host) & " And ReportName=" & Quotes(mOBJ_DataHandler.CollectionKey()))
CollectData:
                ' Late-bound COM object; its interactive flag and log file must be set before
                ' GetResourceDetails runs.
                mOBJ_ARKInfo = CreateObject("ARKSupport70.ARKInfo")
                mOBJ_ARKInfo.bstrInteractive = MObj_DataHandler.GStr_Interactive
                ' The file name is appended directly, so GStr_Path must already end with a path
                ' separator.
                mOBJ_ARKInfo.ErrorLogFileName = MObj_DataHandler.GStr_Path & "SELLETOErrorLog.Log"
                mOBJ_ARKInfo.GetResourceDetails(mOBJ_DataHandler.GStr_Host, mOBJ_DataHandler.CollectionKey(), mOBJ_DataHandler.DbName())
                mOBJ_ARKInfo = Nothing
                ' Re-reads the status after collection so the caller sees the outcome of this run.
                AStr_Status = GetReportStatus("\\" & mOBJ_DataHandler.GStr_Host, mOBJ_DataHandler.CollectionKey(), mOBJ_DataHandler.DbName, MObj_DataHandler.GStr_Interactive = "Y")
		End Select
		
		mOBJ_DataHandler = Nothing
	End Function
	
    ''' <summary>
    ''' Follows the same status, prompt and deletion flow as Collect. It clears FoldersReportTables
    ''' and passes every folder option to the collector.
    ''' </summary>
    Public Function CollectFolders(ByRef AStr_Status As String, ByVal ABForced As Boolean) As Boolean
        Dim mI As Short
        Dim mOBJ_ARKInfo As Object
        Dim mInt_MsgBoxResult As MsgBoxResult
        Dim mOBJ_DataHandler As DataHandler

        mOBJ_DataHandler = Me.MObj_DataHandler
        mOBJ_DataHandler.GGrid.ColumnCount = 0

        CollectFolders = True
        If Not ABForced Then
            AStr_Status = GetReportStatus("\\" & mOBJ_DataHandler.GStr_Host, mOBJ_DataHandler.CollectionKey(), mOBJ_DataHandler.DbName, MObj_DataHandler.GStr_Interactive = "Y")
            Select Case AStr_Status
                Case "Error", "Done"
                    Exit Function
                Case "Cancelled"
                    If MObj_DataHandler.GStr_Interactive <> "Y" Then Exit Function
                    mInt_MsgBoxResult = MsgBox("The previous data collection was canceled." & vbCrLf & "Do you want to refresh data ?", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, "SELLETO")
                    If mInt_MsgBoxResult = MsgBoxResult.Cancel Then
                        CollectFolders = False
                        Exit Function
                    ElseIf mInt_MsgBoxResult = MsgBoxResult.No Then
                        Exit Function
                    ElseIf mInt_MsgBoxResult <> MsgBoxResult.Yes Then
                        GoTo CollectData
                    End If
                Case Else
                    GoTo CollectData
            End Select
        End If
        For mI = 0 To UBound(FoldersReportTables)
            Zap(FoldersReportTables(mI), mOBJ_DataHandler.DbName, "[Host Name]=" & Quotes("\\" & mOBJ_DataHandler.GStr_Host))
        Next
        Zap("tblStatus", mOBJ_DataHandler.DbName, "Src=" & Quotes("\\" & mOBJ_DataHandler.GStr_Host) & " And ReportName=" & Quotes(mOBJ_DataHandler.CollectionKey()))
CollectData:
        mOBJ_ARKInfo = CreateObject("ARKSupport70.ARKInfo")
        mOBJ_ARKInfo.bstrInteractive = MObj_DataHandler.GStr_Interactive
        mOBJ_ARKInfo.ErrorLogFileName = MObj_DataHandler.GStr_Path & "SELLETOErrorLog.Log"
        ' The share list, list option, list type, enumerate flag, depth and permission flag go to
        ' the collector exactly as set on this object.
        mOBJ_ARKInfo.GetFolderDetails(mOBJ_DataHandler.GStr_Host, mOBJ_DataHandler.CollectionKey(), ListOfShares, ListOption, ListWhat, Enumerate, SubFolderLevel, HideIdenticalPermissions, mOBJ_DataHandler.DbName())
        mOBJ_ARKInfo = Nothing
        AStr_Status = GetReportStatus("\\" & mOBJ_DataHandler.GStr_Host, mOBJ_DataHandler.CollectionKey(), mOBJ_DataHandler.DbName, MObj_DataHandler.GStr_Interactive = "Y")

        mOBJ_DataHandler = Nothing
    End Function
	
    ''' <summary>
    ''' Follows the same flow as CollectFolders, but clears FilesReportTables and calls the file
    ''' collector.
    ''' </summary>
    Public Function CollectFiles(ByRef AStr_Status As String, ByVal ABForced As Boolean) As Boolean
        Dim mI As Short
        Dim mOBJ_ARKInfo As Object
        Dim mInt_MsgBoxResult As MsgBoxResult
        Dim mOBJ_DataHandler As DataHandler

        mOBJ_DataHandler = Me.MObj_DataHandler
        mOBJ_DataHandler.GGrid.ColumnCount = 0

        CollectFiles = True
        If Not ABForced Then
            AStr_Status = GetReportStatus("\\" & mOBJ_DataHandler.GStr_Host, mOBJ_DataHandler.CollectionKey(), mOBJ_DataHandler.DbName, MObj_DataHandler.GStr_Interactive = "Y")
            Select Case AStr_Status
                Case "Error", "Done"
                    Exit Function
                Case "Cancelled"
                    If MObj_DataHandler.GStr_Interactive <> "Y" Then Exit Function
                    mInt_MsgBoxResult = MsgBox("The previous data collection was canceled." & vbCrLf & "Do you want to refresh data ?", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, "SELLETO")
                    If mInt_MsgBoxResult = MsgBoxResult.Cancel Then
                        CollectFiles = False
                        Exit Function
                    ElseIf mInt_MsgBoxResult = MsgBoxResult.No Then
                        Exit Function
                    ElseIf mInt_MsgBoxResult <> MsgBoxResult.Yes Then
                        GoTo CollectData
                    End If
                Case Else
                    GoTo CollectData
            End Select
        End If
        For mI = 0 To UBound(FilesReportTables)
            Zap(FilesReportTables(mI), mOBJ_DataHandler.DbName, "[Host Name]=" & Quotes("\\" & mOBJ_DataHandler.GStr_Host))
        Next
        Zap("tblStatus", mOBJ_DataHandler.DbName, "Src=" & Quotes("\\" & mOBJ_DataHandler.GStr_Host) & " And ReportName=" & Quotes(mOBJ_DataHandler.CollectionKey()))
CollectData:
        mOBJ_ARKInfo = CreateObject("ARKSupport70.ARKInfo")
        mOBJ_ARKInfo.bstrInteractive = MObj_DataHandler.GStr_Interactive
        mOBJ_ARKInfo.ErrorLogFileName = MObj_DataHandler.GStr_Path & "SELLETOErrorLog.Log"
        ' ListOption and ListWhat are not passed, so only the shares, enumerate flag, depth and
        ' permission flag shape the file collection.
        mOBJ_ARKInfo.GetFileDetails(mOBJ_DataHandler.GStr_Host, mOBJ_DataHandler.CollectionKey(), ListOfShares, Enumerate, SubFolderLevel, HideIdenticalPermissions, mOBJ_DataHandler.DbName())
        mOBJ_ARKInfo = Nothing
        AStr_Status = GetReportStatus("\\" & mOBJ_DataHandler.GStr_Host, mOBJ_DataHandler.CollectionKey(), mOBJ_DataHandler.DbName, MObj_DataHandler.GStr_Interactive = "Y")

        mOBJ_DataHandler = Nothing
    End Function
End Class
