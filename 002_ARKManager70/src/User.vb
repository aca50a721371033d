' Builds the SQL used to show collected user data for one host, and runs that collection. Every
' property reads the current tab and host from the shared data handler. The tab name, with its
' "Users-" prefix removed, picks the columns, the FROM/WHERE text and the tables to clear. Query
' and DefaultQuery join these pieces, and Query also adds any custom column list and filter.
' Collect clears old rows, calls an external collector object and reads back the run status. It
' also caches the domain controller name, which decides whether the Group-Members tab reads the
' "1" tables.
Option Explicit On 

Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

<ProgId("User_NET.User")> Public Class User

    ''' <summary>
    ''' Shared state for every property and for Collect. It must be set through GObj_DataHandler
    ''' before any of them is read, since each one dereferences it.
    ''' </summary>
    Dim MObj_DataHandler As DataHandler
    ''' <summary>
    ''' Cached domain controller name, stored without the leading "\\". It stays empty until Collect
    ''' resolves it. While it is empty the Group-Members checks fail for any non-empty host, so
    ''' queries use tblGroups and tblAllGroups.
    ''' </summary>
    Dim strdcname As String = String.Empty
    Public Property CuurentDcname() As String
        Get
            Return strdcname
        End Get
        Set(ByVal value As String)
            strdcname = value
        End Set
    End Property
    Public WriteOnly Property GObj_DataHandler() As Object
        Set(ByVal Value As Object)
            MObj_DataHandler = Value
        End Set
    End Property

    ''' <summary>
    ''' Tab names shown for users. The Select Case blocks below compare GStr_Tab against these once
    ''' "Users-" is removed, so a rename here must be matched there. A copy is returned, so callers
    ''' cannot change the list.
    ''' </summary>
    Public ReadOnly Property Categories() As String()
        Get
            Dim St() As String

            ReDim St(5)
            St(0) = "General"
            St(1) = "Status"
            St(2) = "Logon"
            St(3) = "Privileges"
            St(4) = "User-Groups"
            St(5) = "Group-Members"
            Categories = VB6.CopyArray(St)
        End Get
    End Property

    ''' <summary>
    ''' Reduced set of three tabs; each one has its own case in From, Fields and Tables.
    ''' </summary>
    Public ReadOnly Property CompCategories() As String()
        Get
            Dim St() As String
            ReDim St(2)
            St(0) = "General"
            St(1) = "User-Groups"
            St(2) = "Group-Members"
            CompCategories = VB6.CopyArray(St)
        End Get
    End Property


    ''' <summary>
    ''' FROM and WHERE text for the current tab. Host names are stored with a "\\" prefix, so the
    ''' host is compared as "\\" plus GStr_Host. For example, tab "Users-Privileges" with host PC1
    ''' gives " From tblPrivileges Where [Host Name]=" plus the quoted "\\PC1".
    ''' </summary>
    Private ReadOnly Property From() As String
        Get
            With MObj_DataHandler
                Dim strCat As String
                ' Replace removes "Users-" wherever it occurs, so a tab name given without the
                ' prefix still matches.
                strCat = Replace(.GStr_Tab, "Users-", "")
                Select Case strCat
                    Case "General", "Status"
                        From = " From tblUserMain Where [Host Name]=" & Quotes("\\" & .GStr_Host)
                    Case "Logon"
                        From = " From tblUserMain Where [Host Name]=" & Quotes("\\" & .GStr_Host)
                    Case "Privileges"
                        From = " From tblPrivileges Where [Host Name]=" & Quotes("\\" & .GStr_Host)
                    Case "User-Groups"
                        ' Matches user names to group display names. It keeps only rows whose
                        ' server name equals their own host name column and the current host.
                        From = " From tblUsers left join tblGroups" & _
                               " on tblUsers.[User Name] = tblGroups.[Display Name]" & _
                               " Where [Server Name] = [Host Name]" & _
                               " And [Server Name] = " & Quotes("\\" & .GStr_Host)
                    Case "Group-Members"

                        ' When the current host is the cached domain controller, the data comes
                        ' from tblAllGroups1 and tblGroups1, which the controller group collection
                        ' fills. Any other host uses the ordinary tables.
                        If String.Equals(.GStr_Host, CuurentDcname, System.StringComparison.OrdinalIgnoreCase) Then
                            From = " From tblAllGroups1 left join tblGroups1" & _
                                         " on tblAllGroups1.[Group Name] = tblGroups1.[Member of]" & _
                                         " And tblGroups1.[Host Name] = tblAllGroups1.[Server Name]" & _
                                         " Where [Server Name]=" & Quotes("\\" & .GStr_Host)
                        Else
                            From = " From tblAllGroups left join tblGroups" & _
                                       " on tblAllGroups.[Group Name] = tblGroups.[Member of]" & _
                                       " And tblGroups.[Host Name] = tblAllGroups.[Server Name]" & _
                                       " Where [Server Name]=" & Quotes("\\" & .GStr_Host)
                        End If
                    ' For an unknown tab the text is empty, so DefaultQuery and Query reduce to
                    ' "Select  " followed only by the (also empty) field list.
                    Case Else
                        From = ""
                End Select
            End With
        End Get
    End Property

    ''' <summary>
    ''' Column list for the same tab that From resolves, so the two stay paired. Query uses it
    ''' whenever no custom column list is set.
    ''' </summary>
    Public ReadOnly Property Fields() As String
        Get
            With MObj_DataHandler
                Dim strCat As String
                strCat = Replace(.GStr_Tab, "Users-", "")
                Select Case strCat
                    Case "General"
                        Fields = "[User Name], [Full Name], [Description], [User Type], [Home Path]," & _
                                 " [Logon Script], [User Profile Path]"

                    Case "Status"
                        Fields = "[User Name], [Full Name], [Description], [Account Expiry]," & _
                                 " [Password Editable], [Password Age], [Account Locked], [Account Disabled]"

                    Case "Logon"
                        Fields = "[User Name], [Logon Machines], [Last Logon], [Logon Server],[Number of Logons]"

                    Case "Privileges"
                        Fields = "[User Name], [Privilege]"
                    Case "User-Groups"
                        Fields = "[User Name], [Member of], [Membership Group Description]"
                    Case "Group-Members"
                        Fields = "[Group Name], [Description], [Account Name]"
                    Case Else
                        Fields = ""
                End Select
            End With
        End Get
    End Property
    '-------------------------------------
    'Array of tables associated with each user tab
    '-------------------------------------
    Public ReadOnly Property Tables() As String()
        Get
            ' Tables whose rows for this host Collect deletes before a new collection. Most tabs
            ' need one table; Group-Members picks one by the same controller check as From.
            Dim St As String()
            Dim lname As String
            With MObj_DataHandler
                Dim strCat As String
                strCat = Replace(.GStr_Tab, "Users-", "")

                Select Case strCat
                    Case "General", "Status", "Logon"
                        ReDim St(0)
                        St(0) = "tblUserMain"
                    Case "Privileges"
                        ReDim St(0)
                        St(0) = "tblPrivileges"
                    Case "User-Groups"
                        ReDim St(0)
                        St(0) = "tblGroups"
                    Case "Group-Members"
                        lname = String.Empty
                        If String.Equals(.GStr_Host, CuurentDcname, System.StringComparison.OrdinalIgnoreCase) Then
                            ReDim St(0)
                            St(0) = "tblGroups1"
                        Else
                            ReDim St(0)
                            St(0) = "tblGroups"
                        End If
                End Select
            End With
            Tables = VB6.CopyArray(St)
        End Get
    End Property

    ''' <summary>
    ''' Column list the user has customised for this view. When it is non-empty, Query uses it
    ''' instead of Fields.
    ''' </summary>
    Private ReadOnly Property CustomFields() As String
        Get
            CustomFields = GetCustom(MObj_DataHandler)
        End Get
    End Property

    ''' <summary>
    ''' User-defined filter condition for this view. Query appends it after the WHERE that From
    ''' builds.
    ''' </summary>
    Private ReadOnly Property Filter_Renamed() As String
        Get
            Filter_Renamed = GetFilter(MObj_DataHandler)
        End Get
    End Property

    '--------------------------------------------
    'Default query of each user category page
    '--------------------------------------------
    Public ReadOnly Property DefaultQuery() As String
        Get
            ' Standard columns only, ignoring any customisation or filter. With two spaces after
            ' Select, tab "Logon" gives "Select  [User Name], ... From tblUserMain Where [Host
            ' Name]=..." for the current host.
            DefaultQuery = "Select  " & Fields & From
        End Get
    End Property


    '---------------------------------------------
    'Work out which user query is needed depending
    'on the category selected
    '---------------------------------------------
    Public ReadOnly Property Query() As String
        Get
            Dim CstFields As String
            Dim FfltStr As String

            ' For example, with no custom columns and the filter "[Privilege] Like 'Se%'" on the
            ' Privileges tab, this yields "Select  [User Name], [Privilege] From tblPrivileges
            ' Where [Host Name]=... And [Privilege] Like 'Se%'". The And works because From always
            ' ends in a WHERE clause for known tabs.
            CstFields = CustomFields
            If Len(CstFields) = 0 Then CstFields = Fields
            FfltStr = Filter_Renamed
            If Len(FfltStr) <> 0 Then FfltStr = " And " & FfltStr
            Query = "Select  " & CstFields & From & FfltStr

        End Get
    End Property
    '----------------------------------
    'Used to check whether user query 
    'is filtered or not
    '----------------------------------
    Public ReadOnly Property IsFiltered() As Boolean
        Get
            ' Calls GetFilter directly, so it gives the same answer as testing Filter_Renamed.
            IsFiltered = Len(GetFilter(MObj_DataHandler)) <> 0
        End Get
    End Property
    '------------------------------------
    'Used to check whether user caegory 
    'specific fields is customized or not
    '-------------------------------------
    Public ReadOnly Property IsCustomized() As Boolean
        Get
            IsCustomized = Len(GetCustom(MObj_DataHandler)) <> 0
        End Get
    End Property

    '----------------------------------------------
    'Collect User Data for the machine specified
    '----------------------------------------------
    Public Function Collect(ByRef AStr_Status As String, ByVal ABForced As Boolean, _
                 Optional ByRef lngWndHandle As Integer = 0) As Boolean

        ' Returns True unless the user chooses Cancel at the prompt. AStr_Status receives the
        ' status text of the last or new run.
        Collect = True
        With MObj_DataHandler
            ' Clears the grid's columns first, so they are empty even when the function exits
            ' early below.
            .GGrid.ColumnCount = 0
            Dim lngCtr As Short
            Dim obj_ARKInfo As Object 'ARKDataCom.ARKInfo
            obj_ARKInfo = Nothing
            Dim lngReturn As Microsoft.VisualBasic.MsgBoxResult

            'Check status of previous collection
            If Not ABForced Then

                ' Unless collection is forced, the status already stored for this host and
                ' collection key decides whether anything is run.
                AStr_Status = GetReportStatus("\\" & .GStr_Host, .CollectionKey, .DbName("."), _
                   MObj_DataHandler.GStr_Interactive = "Y")
                ' For the Groups collection on the Group-Members tab, the controller is resolved
                ' here. If this host is the controller, the status of the separate "DCGROUPS"
                ' report replaces the one just read.
                If MObj_DataHandler.CollectionKey = "Groups" And .GStr_Tab = "Users-Group-Members" Then
                    Me.CuurentDcname = Me.GetDomainController(.GStr_Domain)
                    ' The "\\" prefix is stripped so the name can match GStr_Host, which is a
                    ' bare name. The comparison ignores letter case, so a host name
                    ' differing only in case is still treated as the controller.
                    Me.CuurentDcname = Me.CuurentDcname.Replace("\\", "").Trim()
                    If String.Equals(.GStr_Host, CuurentDcname, System.StringComparison.OrdinalIgnoreCase) Then
                        AStr_Status = GetReportStatus("\\" & .GStr_Host, "DCGROUPS", .DbName("."), _
                       MObj_DataHandler.GStr_Interactive = "Y")
                    End If
                End If
                '---------------------------------------------------------------------
                'Status of previous collection
                '---------------------------------------------------------------------
                Select Case AStr_Status
                    ' A finished or failed run is kept as it is: nothing is deleted or collected,
                    ' and the result stays True.
                    Case "Error", "Done"
                        Exit Function
                    Case "Cancelled"
                        ' Without an interactive user no prompt can be shown, so a cancelled run
                        ' is left as it is.
                        If Not MObj_DataHandler.GStr_Interactive = "Y" Then Exit Function
                        lngReturn = MsgBox("The previous data collection was canceled." & vbNewLine & _
                                          "Do you want to refresh data ?", _
                                           CType(MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + _
                                           MsgBoxStyle.Question, MsgBoxStyle), "SELLETO")
                        '---------------------------------------------------------
                        'Cancel has been pressed or No has been selected
                        'then forget it
                        '---------------------------------------------------------
                        If lngReturn = MsgBoxResult.Cancel Then
                            Collect = False
                            Exit Function
                        End If

                        If lngReturn = MsgBoxResult.No Then
                            Exit Function
                        End If
                        If lngReturn <> MsgBoxResult.Yes Then
                            GoTo lblCollect
                        End If
                    Case Else
                        ' Any other status goes straight to collection without deleting rows. The
                        ' deletion below runs only when forced, or after a Yes at the prompt.
                        GoTo lblCollect
                End Select

            End If
            '---------------------------------------------------------------
            'Zap all existing records in the user category tables 
            'before launching user collection
            '---------------------------------------------------------------
            For lngCtr = 0 To UBound(Me.Tables)
                ' Removes this host's rows from each table of the current tab. The new collection
                ' then does not mix with old data.
                Zap(Me.Tables(lngCtr), .DbName("."), "[Host Name]=" & Quotes("\\" & .GStr_Host))
            Next
            ' Drops the stored status, so a later status read reflects only the new run.
            Zap("tblStatus", .DbName("."), "Src=" & Quotes("\\" & .GStr_Host) & " And ReportName=" & _
                    Quotes(.CollectionKey))
            ' Group tabs also rely on tblUsers and tblAllGroups, so these are cleared as well. The
            ' forced path skips the status check above, so the controller may need resolving here.
            If .GStr_Tab = "Users-User-Groups" Or .GStr_Tab = "Users-Group-Members" Then
                Zap("tblUsers", .DbName("."), "[Server Name]=" & Quotes("\\" & .GStr_Host))
                Zap("tblAllGroups", .DbName("."), "[Server Name]=" & Quotes("\\" & .GStr_Host))
                If String.IsNullOrEmpty(CuurentDcname) Then
                    Me.CuurentDcname = Me.GetDomainController(.GStr_Domain)
                    Me.CuurentDcname = Me.CuurentDcname.Replace("\\", "").Trim()
                End If

                If String.Equals(.GStr_Host, CuurentDcname, System.StringComparison.OrdinalIgnoreCase) Then
                    ' On the domain controller, the "1" tables and the "DCGROUPS" status are
                    ' cleared too, matching the separate path used at lblCollect.
                    Zap("tblGroups1", .DbName("."), "[Server Name]=" & Quotes("\\" & .GStr_Host))
                    Zap("tblAllGroups1", .DbName("."), "[Server Name]=" & Quotes("\\" & .GStr_Host))
                    Zap("tblStatus", .DbName("."), "Src=" & Quotes("\\" & .GStr_Host) & " And ReportName=" & _
                            Quotes("DCGROUPS"))

                End If

            End If
lblCollect:
            ' On the controller, a directly created object gathers the controller's groups. Its
            ' status is read under "DCGROUPS" and the function returns before the final status
            ' read under the collection key.
            If MObj_DataHandler.CollectionKey = "Groups" And .GStr_Tab = "Users-Group-Members" Then
                If String.Equals(.GStr_Host, CuurentDcname, System.StringComparison.OrdinalIgnoreCase) Then

                    obj_ARKInfo = New ValroTro.User
                    obj_ARKInfo.AppPath = MObj_DataHandler.GStr_Path
                    obj_ARKInfo.IsInteractive = MObj_DataHandler.GStr_Interactive
                    obj_ARKInfo.CollectDCGroups(.GStr_Host, .DbName("."), .GStr_Domain)
                    AStr_Status = GetReportStatus("\\" & .GStr_Host, "DCGROUPS", .DbName("."), _
                   MObj_DataHandler.GStr_Interactive = "Y")
                    obj_ARKInfo = Nothing
                    Exit Function
                End If
                ' Other hosts use a late-bound COM object created by ProgID. Its errors are logged
                ' to a file under GStr_Path, and the interactive flag is passed on to it.
                obj_ARKInfo = CreateObject("ARKSupport70.ARKInfo")

                obj_ARKInfo.bstrInteractive = MObj_DataHandler.GStr_Interactive
                obj_ARKInfo.ErrorLogFileName = MObj_DataHandler.GStr_Path & "SELLETOErrorLog.Log"

                obj_ARKInfo.GetUserDetails(.GStr_Host, .CollectionKey, .DbName("."), .GStr_Domain)
                obj_ARKInfo = Nothing
            Else
                ' Every collection other than Groups on the Group-Members tab takes this path,
                ' with the same collector set up the same way.
                obj_ARKInfo = CreateObject("ARKSupport70.ARKInfo")
                obj_ARKInfo.bstrInteractive = MObj_DataHandler.GStr_Interactive
                obj_ARKInfo.ErrorLogFileName = MObj_DataHandler.GStr_Path & "SELLETOErrorLog.Log"
                obj_ARKInfo.GetUserDetails(.GStr_Host, .CollectionKey, .DbName("."), .GStr_Domain)
                obj_ARKInfo = Nothing
            End If
            'Retrieve the status of the collection process
            AStr_Status = GetReportStatus("\\" & .GStr_Host, .CollectionKey, .DbName("."), _
                MObj_DataHandler.GStr_Interactive = "Y")

        End With

    End Function
    ''' <summary>
    ''' Asks a late-bound report object for the domain controller of the given domain. The object
    ''' writes the name into strDCName by reference, and the empty default is returned if it writes
    ''' nothing. Callers strip "\\" and trim the result before comparing it with GStr_Host.
    ''' </summary>
    Private Function GetDomainController(ByRef strDomainName As String) As String
        Dim strDCName As String = String.Empty
        Dim rpt As Object 'ARKRpt.ARKStandardReports
        rpt = CreateObject("ARKRpt70.ARKStandardReports")
        rpt.WndHandle = 0
        rpt.ErrorLogFileName = CurrentPath("SELLETOErrorLog.Log", True)
        rpt.DBFileName = CurrentPath("Reports", True)

        ' Passes the domain and the data handler's GStrHost; the controller name comes back in the
        ' third argument.
        rpt.GetDCName(strDomainName, MObj_DataHandler.GStrHost, strDCName)

        rpt = Nothing

        Return strDCName
    End Function
End Class
