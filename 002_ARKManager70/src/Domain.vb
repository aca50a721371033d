Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports Microsoft.Win32
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6


<ProgId("Domain_NET.Domain")> _
Public Class Domain

    ''' <summary>
    ''' Holds every input the query builders and Collect read: tab, domain, host, path, interactive
    ''' flag, collection key and database name. It is set through GObj_DataHandler, and every
    ''' property below that reads it assumes it has already been set.
    ''' </summary>
    Dim MObj_DataHandler As DataHandler
    ''' <summary>
    ''' Set only through ConnectionMGRObject and passed unchanged to the collector object that
    ''' Collect creates.
    ''' </summary>
    Dim objConnectionMGR As Object
    Dim strConnectAsUserName As String
    Dim strConnectAsUserPassword As String
    ''' <summary>
    ''' Passed to the collector only when the collection key is "Summary"; the "Applications1"
    ''' branch does not set it.
    ''' </summary>
    Dim iEnumMode As Integer

    ''' <summary>
    ''' Auto chooses the string character set for the call, so the LPTStr fields of NETRESOURCE are
    ''' marshalled in the same width as the function expects.
    ''' </summary>
    Private Declare Auto Function WNetAddConnection3 Lib "mpr.dll" (ByVal hwndOwner As IntPtr, ByRef lpNetResource As NETRESOURCE, ByVal lpPassword As String, ByVal lpUserName As String, ByVal dwFlags As Integer) As Integer
    ''' <summary>
    ''' Called only from the Catch in ShowWindowsConnectionDialog, to drop the "\\server" connection
    ''' with the force flag set to True.
    ''' </summary>
    Private Declare Auto Function WNetCancelConnection2 Lib "mpr.dll" (ByVal lpName As String, ByVal dwFlags As Integer, ByVal fForce As Boolean) As Integer

    Const RESOURCETYPE_DISK = 1

    Const CONNECT_INTERACTIVE = &H8
    Const CONNECT_PROMPT = &H10
    Const CONNECT_UPDATE_PROFILE = &H1
    Const NO_ERROR = 0

    ''' <summary>
    ''' Sequential layout keeps these fields in declaration order for the by-reference pass to
    ''' WNetAddConnection3. Only dwType and lpRemoteName are filled in; the rest stay zero or
    ''' Nothing.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Private Structure NETRESOURCE
        Public dwScope As Integer
        Public dwType As Integer
        Public dwDisplayType As Integer
        Public dwUsage As Integer
        <MarshalAs(UnmanagedType.LPTStr)> Public lpLocalName As String
        <MarshalAs(UnmanagedType.LPTStr)> Public lpRemoteName As String
        <MarshalAs(UnmanagedType.LPTStr)> Public lpComment As String
        <MarshalAs(UnmanagedType.LPTStr)> Public lpProvider As String
    End Structure

    Public Property EnumMode() As Integer
        Get
            Return iEnumMode
        End Get
        Set(ByVal Value As Integer)
            iEnumMode = Value
        End Set
    End Property

    Public Property ConnectAsUserName() As String
        Get
            Return strConnectAsUserName
        End Get
        Set(ByVal Value As String)
            strConnectAsUserName = Value
        End Set
    End Property

    Public Property ConnectAsUserPassword() As String
        Get
            Return strConnectAsUserPassword
        End Get
        Set(ByVal Value As String)
            strConnectAsUserPassword = Value
        End Set
    End Property
    Public WriteOnly Property ConnectionMGRObject()
        Set(ByVal Value)
            objConnectionMGR = Value
        End Set
    End Property

    Public WriteOnly Property GObj_DataHandler()

        Set(ByVal Value)
            MObj_DataHandler = Value
        End Set

    End Property

    ''' <summary>
    ''' The four names correspond to the four GStr_Tab cases ("Domains-Summary" and so on) handled
    ''' by From, Fields, Tables and OrderBy.
    ''' </summary>
    Public ReadOnly Property Categories() As String()
        Get
            Dim LStr_Cats(3) As String

            LStr_Cats(0) = "Summary"
            LStr_Cats(1) = "Trust"
            LStr_Cats(2) = "Shares"
            LStr_Cats(3) = "Applications"


            Categories = VB6.CopyArray(LStr_Cats)
        End Get
    End Property

    Public ReadOnly Property CompCategories() As String()
        Get
            Dim LStr_Cats(0) As String

            LStr_Cats(0) = "Trust"


            CompCategories = VB6.CopyArray(LStr_Cats)
        End Get
    End Property

    ''' <summary>
    ''' Builds the FROM part for the current GStr_Tab. Every branch ends in a WHERE on the domain,
    ''' so Query can append a filter with " And ". An unmatched tab gives "", leaving a query with
    ''' only the select list.
    ''' </summary>
    Private ReadOnly Property From() As String
        Get
            From = ""

            Select Case MObj_DataHandler.GStr_Tab
                Case "Domains-Summary"
                    From = " From tblDomainSummary Where [Domain Name]=" & Quotes(MObj_DataHandler.GStr_Domain)

                Case "Domains-Trust"
                    From = " From tblTrust Where [Domain Name]=" & Quotes(MObj_DataHandler.GStr_Domain)

                Case "Domains-Shares"
                    ' Joins disk rows to security rows on domain, on host name equal to server
                    ' name, and on share name equal to SecShareName, so each share appears once
                    ' per matching security row.
                    From = " From tblDisk, tblDiskSecurity Where tblDisk.[Domain Name]=" & _
                    Quotes(MObj_DataHandler.GStr_Domain) & _
                    " And tblDisk.[Domain Name] = tblDiskSecurity.[Domain Name]" & _
                    " And [Host Name] = [Server Name] And [Share Name]= [SecShareName]"
                Case "Domains-Applications"
                    From = " From tblApplicationSummary where [Domain Name]=" & Quotes(MObj_DataHandler.GStr_Domain)
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Default column list per tab. Query uses it only when GetCustom returns an empty string, and
    ''' DefaultQuery always uses it.
    ''' </summary>
    Public ReadOnly Property Fields() As String
        Get
            Fields = ""

            Select Case MObj_DataHandler.GStr_Tab
                Case "Domains-Summary"
                    Fields = "[Host Name], [Attribute]"

                Case "Domains-Trust"
                    Fields = "[Domain Names], [Trusted], [Trusting]"

                Case "Domains-Shares"
                    Fields = "[Host Name],[Share Name], [Path], [User Name], [Security], [Maximum Uses], [Comment]"

                Case "Domains-Applications"
                    Fields = "[Host Name], [Application Name], [Version], [Path], [Installed Date],[Publisher],[Readme],[Size (KB)]"

            End Select
        End Get
    End Property

    ''' <summary>
    ''' Tables whose rows Collect passes to Zap on a refresh. The Shares tab lists three tables
    ''' although From joins only two. For an unmatched tab the array stays Nothing.
    ''' </summary>
    Public ReadOnly Property Tables() As String()
        Get
            Dim LStr_Tabs() As String = Nothing

            Select Case MObj_DataHandler.GStr_Tab
                Case "Domains-Summary"
                    ReDim LStr_Tabs(0)
                    LStr_Tabs(0) = "tblDomainSummary"

                Case "Domains-Trust"
                    ReDim LStr_Tabs(0)
                    LStr_Tabs(0) = "tblTrust"

                Case "Domains-Shares"
                    ReDim LStr_Tabs(2)
                    LStr_Tabs(0) = "tblDisk"
                    LStr_Tabs(1) = "tblDiskSecurity"
                    LStr_Tabs(2) = "tblOther"

                Case "Domains-Applications"
                    ReDim LStr_Tabs(0)
                    LStr_Tabs(0) = "tblApplicationSummary"

            End Select

            Tables = VB6.CopyArray(LStr_Tabs)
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

    ''' <summary>
    ''' Example: for tab "Domains-Trust" this gives "Select  [Domain Names], [Trusted], [Trusting]
    ''' From tblTrust Where [Domain Name]=" followed by the domain wrapped by Quotes. It ignores any
    ''' custom fields or filter.
    ''' </summary>
    Public ReadOnly Property DefaultQuery() As String
        Get
            DefaultQuery = "Select  " & Fields & From
        End Get
    End Property

    ''' <summary>
    ''' Assembles fields, FROM, optional filter and ORDER BY in that fixed order. Example: on
    ''' "Domains-Summary" with filter F and no custom fields, the result is "Select  [Host Name],
    ''' [Attribute] From tblDomainSummary Where [Domain Name]=&lt;quoted domain&gt; And F order by
    ''' [Host Name],[Attribute]".
    ''' </summary>
    Public ReadOnly Property Query() As String
        Get
            Dim LStr_CustomFields As String
            Dim LStr_Filter As String
            Dim LStr_WhereClause As String
            Dim LStr_OrderBy As String
            Dim LStr_From As String

            LStr_CustomFields = CustomFields
            If Len(LStr_CustomFields) = 0 Then
                LStr_CustomFields = Fields
            End If

            LStr_Filter = Filter_Renamed
            If Not Len(LStr_Filter) = 0 Then
                ' " And " works only because every From branch already opens a WHERE clause. When
                ' the filter is empty, LStr_WhereClause stays Nothing and adds nothing to the
                ' string.
                LStr_WhereClause = " And " & LStr_Filter
            End If

            LStr_From = From
            LStr_OrderBy = OrderBy
            Query = "Select  " & LStr_CustomFields & LStr_From & LStr_WhereClause & LStr_OrderBy
        End Get
    End Property

    ''' <summary>
    ''' The Trust tab and unmatched tabs get no ORDER BY. The Nothing result concatenates as an
    ''' empty string in Query.
    ''' </summary>
    Private ReadOnly Property OrderBy() As String
        Get
            OrderBy = Nothing
            Select Case MObj_DataHandler.GStr_Tab

                Case "Domains-Shares"
                    OrderBy = " order by [Host Name],[Share Name]"

                Case "Domains-Applications"
                    OrderBy = " order by [Host Name],[Application Name],[Installed Date]"

                Case "Domains-Summary"
                    OrderBy = " order by [Host Name],[Attribute]"
            End Select

        End Get
    End Property

    ''' <summary>
    ''' Calls GetFilter directly rather than through Filter_Renamed, with the same argument, so it
    ''' reports whether Query will add a filter clause.
    ''' </summary>
    Public ReadOnly Property IsFiltered() As Boolean
        Get
            IsFiltered = (Not Len(GetFilter(MObj_DataHandler)) = 0)
        End Get
    End Property

    Public ReadOnly Property IsCustomized() As Boolean
        Get
            IsCustomized = (Not Len(GetCustom(MObj_DataHandler)) = 0)
        End Get
    End Property

    ''' <summary>
    ''' Returns False only when the user picks Cancel at the refresh prompt. Early exits and errors
    ''' return True, so callers must read AStr_Status to learn the outcome. When ABForced is True,
    ''' the status check and prompt are skipped and collection always runs.
    ''' </summary>
    Public Function Collect(ByRef AStr_Status As String, _
    ByVal ABForced As Boolean, _
    Optional ByRef AScanOption As Short = 0, _
    Optional ByRef strScanProfileName As String = "") As Boolean


        Dim objDomain As Object

        Dim LInt_Tab As Integer
        Dim LObj_Info As Object
        Dim LStr_CollectionName As String
        Dim LStr_DbName As String
        Dim LStr_Resource As String
        Dim LInt_ChoiceResult As MsgBoxResult

        LStr_Resource = MObj_DataHandler.GStr_Resource

        LStr_CollectionName = MObj_DataHandler.CollectionKey

        LStr_DbName = MObj_DataHandler.DbName(LStr_Resource)

        ' Runs before any exit path, so the grid's columns are cleared even when the status check
        ' ends the call without collecting.
        MObj_DataHandler.GGrid.ColumnCount = 0

        Collect = True

        ' The handler is set only after the setup lines, so a failure reading MObj_DataHandler
        ' above goes to the caller instead of the message box.
        On Error GoTo ErrHandler

        If ABForced Then

            'Do Nothing

        Else

            ' The status is looked up in the "." database for this domain and collection key.
            ' "Error" and "Done" end the call at once, returning True with that status in
            ' AStr_Status.
            AStr_Status = GetReportStatus(MObj_DataHandler.GStr_Domain, MObj_DataHandler.CollectionKey, _
                                          MObj_DataHandler.DbName("."), (MObj_DataHandler.GStr_Interactive = "Y"))


            If AStr_Status = "Error" Then

                Exit Function

            ElseIf AStr_Status = "Done" Then

                Exit Function

            ElseIf AStr_Status = "Cancelled" Then

                ' A "Cancelled" status prompts only in interactive mode. Otherwise the call exits
                ' with the status left as "Cancelled".
                If MObj_DataHandler.GStr_Interactive = "Y" Then

                    LInt_ChoiceResult = MsgBox("The previous data collection was canceled." & Chr(13) & Chr(10) & _
                    "Do you want to refresh data ?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, "SELLETO")
                    If LInt_ChoiceResult = MsgBoxResult.Cancel Then
                        Collect = False
                        Exit Function
                    ElseIf LInt_ChoiceResult = MsgBoxResult.No Then
                        Exit Function
                    ElseIf LInt_ChoiceResult = MsgBoxResult.Yes Then

                        ' Tables is re-evaluated on each pass and its upper bound once. Each table
                        ' goes to Zap with a [Domain Name] condition, and then the tblStatus row
                        ' keyed by Src and ReportName goes to Zap as well, before collection
                        ' starts again.
                        For LInt_Tab = 0 To UBound(Tables) Step 1
                            Zap(Tables(LInt_Tab), MObj_DataHandler.DbName("."), "[Domain Name]=" & Quotes(MObj_DataHandler.GStr_Domain))
                        Next

                        Zap("tblStatus", MObj_DataHandler.DbName("."), "Src=" & Quotes(MObj_DataHandler.GStr_Domain) & " And " & _
                            "ReportName=" & Quotes(MObj_DataHandler.CollectionKey))
                    End If

                Else
                    Exit Function
                End If

            End If
        End If

        ' Reached on forced runs, on a non-cancelled status other than "Error" or "Done", and
        ' after the user chooses Yes. The info object's GetDomainDetails always runs before the
        ' collector.
        LObj_Info = CreateObject("ARKSupport70.ARKInfo")

        LObj_Info.bstrInteractive = MObj_DataHandler.GStr_Interactive
        LObj_Info.ErrorLogFileName = MObj_DataHandler.GStr_Path & "SELLETOErrorLog.Log"

        LObj_Info.GetDomainDetails(MObj_DataHandler.GStr_Domain, MObj_DataHandler.CollectionKey, _
            MObj_DataHandler.DbName("."), AScanOption, strScanProfileName)

        ' Only the "Applications1" and "Summary" keys run the collector. Other keys get only
        ' GetDomainDetails and the final status read. Both branches compare the interactive flag
        ' ignoring case.
        If MObj_DataHandler.CollectionKey = "Applications1" Then
            objDomain = New ValroTro.Domains
            objDomain.Apppath = MObj_DataHandler.GStr_Path
            objDomain.DomainName = MObj_DataHandler.GStr_Domain
            objDomain.HostName = MObj_DataHandler.GStr_Host
            objDomain.ConnectAsUser = ConnectAsUserName
            objDomain.ConnectAsPassword = ConnectAsUserPassword
            objDomain.ConnectionMGRObject = objConnectionMGR
            objDomain.ErrorLogFileName = MObj_DataHandler.GStr_Path & "SELLETOErrorLog.Log"
            If String.Compare(MObj_DataHandler.GStr_Interactive, "Y", True) = 0 Then
                objDomain.IsInteractive = True
            Else
                objDomain.IsInteractive = False
            End If
            objDomain.Collectdata(MObj_DataHandler.GStr_Domain, _
               MObj_DataHandler.CollectionKey, MObj_DataHandler.DbName("."), AScanOption, strScanProfileName)
            ' The reference is released right after Collectdata returns, so a fresh collector is
            ' built on every call.
            objDomain = Nothing
        ElseIf MObj_DataHandler.CollectionKey = "Summary" Then
            objDomain = New ValroTro.Domains
            objDomain.Apppath = MObj_DataHandler.GStr_Path
            objDomain.DomainName = MObj_DataHandler.GStr_Domain
            objDomain.HostName = MObj_DataHandler.GStr_Host
            objDomain.ConnectAsUser = ConnectAsUserName
            objDomain.ConnectAsPassword = ConnectAsUserPassword
            objDomain.ConnectionMGRObject = objConnectionMGR
            objDomain.EnumMode = EnumMode

            objDomain.ErrorLogFileName = MObj_DataHandler.GStr_Path & "SELLETOErrorLog.Log"
            If String.Compare(MObj_DataHandler.GStr_Interactive, "Y", True) = 0 Then
                objDomain.IsInteractive = True
            Else
                objDomain.IsInteractive = False
            End If
            objDomain.Collectdata(MObj_DataHandler.GStr_Domain, _
               MObj_DataHandler.CollectionKey, MObj_DataHandler.DbName("."), AScanOption, strScanProfileName)
            objDomain = Nothing
        End If
        ' Reading the status again after collection gives the caller the outcome of this run
        ' rather than the earlier one.
        AStr_Status = GetReportStatus(MObj_DataHandler.GStr_Domain, MObj_DataHandler.CollectionKey, _
                                      MObj_DataHandler.DbName("."), (MObj_DataHandler.GStr_Interactive = "Y"))


        LObj_Info = Nothing

        Exit Function

' Any runtime error after the handler was set shows a message box, even in non-interactive mode,
' and returns True. AStr_Status keeps whatever value was last assigned.
ErrHandler:

        MsgBox(Err.Description, , "Domain - Collect")
        Collect = True
    End Function
    ''' <summary>
    ''' Tries remote registry access first. Only if that fails does it call WNetAddConnection3 on
    ''' "\\server", with no password or user and flags 9 (CONNECT_INTERACTIVE plus
    ''' CONNECT_UPDATE_PROFILE). A nonzero result makes CheckResult throw, and the Catch cancels the
    ''' connection and returns False.
    ''' </summary>
    Public Function ShowWindowsConnectionDialog(ByVal handle As Integer, _
                                               ByVal Servername As String) As Boolean
        Dim result As Int32
        Dim nr As NETRESOURCE = New NETRESOURCE()
        ShowWindowsConnectionDialog = False
        Dim strserver As String = String.Empty
        Try
            strserver = "\\" + Servername
            nr.dwType = RESOURCETYPE_DISK
            nr.lpRemoteName = strserver

            Dim strSubKey As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall"

            If IsRegistryAccessAllowed(Servername, strSubKey) = False Then
                ' The Integer handle is widened into an IntPtr for the owner window. Passing
                ' Nothing for both credentials leaves the choice of account to the system.
                result = WNetAddConnection3(New IntPtr(handle), nr, Nothing, Nothing, 9)
                CheckResult(result)
                Return True
            Else
                Return True
            End If

        Catch ex As Exception
            result = WNetCancelConnection2(strserver, 0, True)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Turns a nonzero Win32 return code into a Win32Exception carrying that code, so the caller's
    ''' Catch handles it.
    ''' </summary>
    Private Sub CheckResult(ByVal result As Integer)
        If result <> 0 Then
            Throw New Win32Exception(result)
        End If
    End Sub
    ''' <summary>
    ''' Opens HKLM on the remote host and the subkey read-only. It returns True once
    ''' OpenRemoteBaseKey succeeds, even if OpenSubKey returns Nothing, because Using accepts a
    ''' Nothing value. Any exception is logged and returns False.
    ''' </summary>
    Public Function IsRegistryAccessAllowed(ByVal strHostName As String, ByVal Registrypath As String) As Boolean
        IsRegistryAccessAllowed = False
        Dim Bflag As Boolean = False
        Try
            Dim regkey As RegistryKey
            Using baseKey As RegistryKey = Microsoft.Win32.RegistryKey.OpenRemoteBaseKey(RegistryHive.LocalMachine, strHostName)
                regkey = baseKey.OpenSubKey(Registrypath, False)
                Using regkey
                    Bflag = True
                End Using
            End Using
            IsRegistryAccessAllowed = Bflag
        Catch ex As Exception
            Dim iError As Long
            Dim LStr_strError As String
            ' In a VB.NET Catch block, Err reflects the caught exception, so these values describe
            ' the failed remote open.
            iError = Err.Number
            LStr_strError = Err.Description
            ' Error number 5 gets a fixed access-denied message. Any other error has the host name
            ' appended directly to its description with no separator.
            If Err.Number = 5 Then
                LStr_strError = "Access is Denied for" & Space(1) & strHostName
            Else
                LStr_strError = LStr_strError & strHostName
            End If
            Bflag = False
            WriteToLog(CInt(iError), LStr_strError, "ARK Manager", "Remote Registry Access")
        End Try
    End Function
End Class
