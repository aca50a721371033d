Option Strict Off
Option Explicit On
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.Compatibility.VB6
''' <summary>
''' Enumerates shares and user accounts on each server through ARKInfo. A server is skipped when
''' tblstatus already holds a row for it under the current collection key.
''' </summary>
<ProgId("Enumerator_NET.Enumerator")> Public Class Enumerator
    
    Const RESOURCE_NAME As String = "Enumerator"

    '<DO-NOT-LOCALIZE>
    Const SHARES_ENUMERATION_TABNAME As String = "Enumeration-Shares"
    Const USERGROUP_ENUMERATION_TABNAME As String = "Enumeration-UserGroups"
    '</DO-NOT-LOCALIZE>

    'Object implementation.

    'Data handler
    Dim MObj_DataHandler As DataHandler

    'GObj_DataHandler property.
    WriteOnly Property GObj_DataHandler() As Object
        Set(ByVal NewValue As Object)
            MObj_DataHandler = NewValue
        End Set
    End Property

    'Tables that are affected by this resource
    Private ReadOnly Property Tables() As String()
        Get
            Dim Result As String()
            With MObj_DataHandler
                'Default
                Result = Nothing
                'According to the tab
                Select Case Replace(.GStr_Tab, "Reports-", "")
                    Case USERGROUP_ENUMERATION_TABNAME : ReDim Result(0) : Result(0) = "tblAllAccounts"
                    Case SHARES_ENUMERATION_TABNAME : ReDim Result(0) : Result(0) = "tblShares"
                End Select
                'Return
                Tables = CopyArray(Result) 'End of Tables
            End With
        End Get
    End Property

    'Syncronous collection
    Public Function Collect(ByRef varServers As Object, ByVal ABForced As Boolean) As Boolean

        Dim LInt_Server As Short                'Server loop indicator
        Dim LInt_Servers As Short               'Count of serveres
        Dim LO_ARKInfo As Object                'ARKWin automation server
        Dim LStr_Servers() As String = Nothing  'Server arr to be parsed

        With MObj_DataHandler
            'Default
            Collect = True
            'Servers that have no data collected yet
            LInt_Servers = -1
            ' LInt_Servers is kept as the upper bound of LStr_Servers. It stays -1 when every
            ' server already has a status row, and then no ARKInfo object is created.
            For LInt_Server = 0 To UBound(varServers)
                ' Any row, whatever its status, counts as collected. The source is stored as "\\"
                ' followed by the server name.
                If Not HasData("Select [ReportStatus] from tblstatus where [Src] = " & Quotes("\\" & varServers(LInt_Server)) & _
                               " And [ReportName] = " & Quotes(.CollectionKey()), .DbName(RESOURCE_NAME)) Then
                    LInt_Servers = LInt_Servers + 1
                    ReDim Preserve LStr_Servers(LInt_Servers)
                    LStr_Servers(LInt_Servers) = varServers(LInt_Server)
                End If
            Next
            If Not LInt_Servers = -1 Then
                'Create a new instances
                LO_ARKInfo = CreateObject("ARKSupport70.ARKInfo")
                'Peform all server-centric initializations
                LO_ARKInfo.bstrInteractive = MObj_DataHandler.GStr_Interactive
                LO_ARKInfo.ErrorLogFileName = MObj_DataHandler.GStr_Path & "SELLETOErrorLog.Log"
                'Initialize shares with domain info. from machine info. collected
                'from ARKWin
                For LInt_Server = 0 To UBound(LStr_Servers)
                    LO_ARKInfo.EnumerateObjects(LStr_Servers(LInt_Server), _
                                       .CollectionKey(), .DbName(RESOURCE_NAME))
                Next
                LO_ARKInfo = Nothing
                ' Status is read for the first pending server only, after ARKInfo has been
                ' released.
                GetReportStatus _
                ("\\" & LStr_Servers(0), _
                .CollectionKey(), _
                .DbName(RESOURCE_NAME), _
                 (MObj_DataHandler.GStr_Interactive = "Y"))
                LStr_Servers = Nothing
            End If : End With
    End Function

    '*!
    '* BEGIN: Function to enumerate all the objects for collection keys that resolve to a Folder
    '*!
    Public Function CollectFolderWithDictionary(ByRef varServers As Dictionary(Of String, String), ByVal ABForced As Boolean) As Boolean
        ' Values are computer names and keys are the domain info applied to each computer's
        ' shares. Keys are fed to UpdateSharesWithDomainInfo.
        Dim LInt_Servers As Short               'Count of serveres
        Dim LO_ARKInfo As Object                'ARKWin automation server
        Dim LStr_Servers() As String = Nothing  'Server arr to be parsed
        Dim LStr_Computer As String             'Temp Computer Name
        Dim strDicKey As String                 'Dictionary Key

        With MObj_DataHandler
            'Default
            CollectFolderWithDictionary = True
            'Servers that have no data collected yet
            LInt_Servers = -1
            For Each strDicKey In varServers.Keys
                LStr_Computer = String.Empty
                ' The key comes from the same dictionary, so the lookup always finds a value.
                varServers.TryGetValue(strDicKey, LStr_Computer)
                If Not HasData("Select [ReportStatus] from tblstatus where [Src] = " & Quotes("\\" & LStr_Computer) & _
                               " And [ReportName] = " & Quotes(.CollectionKey()), .DbName(RESOURCE_NAME)) Then
                    LInt_Servers = LInt_Servers + 1
                    ReDim Preserve LStr_Servers(LInt_Servers)
                    LStr_Servers(LInt_Servers) = LStr_Computer
                End If
            Next

            If Not LInt_Servers = -1 Then
                'Create a new instances
                LO_ARKInfo = CreateObject("ARKSupport70.ARKInfo")

                'Peform all server-centric initializations
                LO_ARKInfo.bstrInteractive = MObj_DataHandler.GStr_Interactive
                LO_ARKInfo.ErrorLogFileName = MObj_DataHandler.GStr_Path & "SELLETOErrorLog.Log"

                'Initialize shares with domain info. from machine info. collected
                'from ARKWin

                For Each strDicKey In varServers.Keys
                    LStr_Computer = String.Empty
                    varServers.TryGetValue(strDicKey, LStr_Computer)
                    If Array.IndexOf(LStr_Servers, LStr_Computer) >= 0 Then

                    LO_ARKInfo.EnumerateObjects(LStr_Computer, _
                                       .CollectionKey(), .DbName(RESOURCE_NAME))

                    ' Runs after EnumerateObjects for the same computer, so the rows it updates
                    ' have already been written.
                    UpdateSharesWithDomainInfo(LStr_Computer, .CollectionKey(), .DbName(RESOURCE_NAME), strDicKey)

                    End If
                Next
                LO_ARKInfo = Nothing
                GetReportStatus("\\" & LStr_Servers(0), .CollectionKey(), .DbName(RESOURCE_NAME), _
                (MObj_DataHandler.GStr_Interactive = "Y"))
                LStr_Servers = Nothing
            End If
        End With
    End Function
    '*!
    '* END: Function to enumerate all the objects for collection keys that resolve to a Folder
    '*!
End Class
