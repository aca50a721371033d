' Stand-in for WMI scripting (COM WbemScripting.SWbemLocator and the services, object sets and
' objects it hands out), which Mono doesn't have. It connects to one host, this machine; any other
' host fails as an unreachable RPC server does. ExecQuery answers "SELECT * FROM <class> [WHERE
' a = b AND ... OR ...]" for the Win32_ and RSOP classes the collectors query, from this machine's real facts
' (Win32Classes.vb). A property a class doesn't know here reads as Null, as WMI gives an unset one.
Namespace WbemScripting

    <ProgId("WbemScripting.SWbemLocator")> _
    Public Class SWbemLocator

        ' HRESULTs WMI gives: RPC server unavailable; user credentials on a local connection.
        Private Const E_RPC_UNAVAILABLE As Integer = &H800706BA
        Private Const WBEM_E_LOCAL_CREDENTIALS As Integer = &H80041064

        Public Function ConnectServer(Optional ByVal strServer As String = "", Optional ByVal strNamespace As String = "root\cimv2", Optional ByVal strUser As String = "", Optional ByVal strPassword As String = "") As SWbemServices
            If Not IsThisMachine(strServer) Then Throw New COMException("The RPC server is unavailable. (" & strServer & ")", E_RPC_UNAVAILABLE)
            If Trim(strUser & "") <> "" Then Throw New COMException("User credentials cannot be used for local connections", WBEM_E_LOCAL_CREDENTIALS)
            Return New SWbemServices(strNamespace)
        End Function

    End Class

    Public Class SWbemSecurity
        Public Property ImpersonationLevel As Integer = 3
    End Class

    Public Class SWbemServices

        Private ReadOnly mstrNamespace As String

        Public ReadOnly Property Security_ As New SWbemSecurity

        Public Sub New(ByVal strNamespace As String)
            mstrNamespace = strNamespace
        End Sub

        Public Function ExecQuery(ByVal strQuery As String, Optional ByVal strLanguage As String = "WQL", Optional ByVal intFlags As Integer = 16) As SWbemObjectSet
            Dim objMatch As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(strQuery, "^\s*select\s+\*\s+from\s+(\w+)(\s+where\s+(.*))?$", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            If Not objMatch.Success Then Throw New COMException("Invalid query", &H80041017)
            Dim colAlternatives As List(Of Dictionary(Of String, String)) = Conditions(objMatch.Groups(3).Value)
            Dim objSet As New SWbemObjectSet
            For Each objItem As SWbemObject In Win32Classes.Instances(objMatch.Groups(1).Value, colAlternatives(0))
                If colAlternatives.Exists(Function(c) objItem.Matches(c)) Then objSet.Add(objItem)
            Next
            Return objSet
        End Function

        ' The registry provider of root\default.
        Public Function [Get](ByVal strPath As String) As Object
            If LCase(strPath) = "stdregprov" Then Return New StdRegProv
            Throw New COMException("Not found", &H80041002)
        End Function

        ' "a = 'x' AND b = 3 OR c = 4" as alternatives, each of name/value pairs that must all hold.
        Private Function Conditions(ByVal strWhere As String) As List(Of Dictionary(Of String, String))
            Dim colAlternatives As New List(Of Dictionary(Of String, String))
            For Each strAlternative As String In System.Text.RegularExpressions.Regex.Split(strWhere, "\s+or\s+", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                Dim colConditions As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                For Each strPart As String In System.Text.RegularExpressions.Regex.Split(strAlternative, "\s+and\s+", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                    Dim intAt As Integer = InStr(strPart, "=")
                    If intAt > 0 Then colConditions(Trim(Left(strPart, intAt - 1))) = Trim(Mid(strPart, intAt + 1)).Trim("'"c, """"c)
                Next
                colAlternatives.Add(colConditions)
            Next
            Return colAlternatives
        End Function

    End Class

    Public Class SWbemObjectSet
        Inherits List(Of Object)
    End Class

    ' One WMI instance: its properties read late-bound by name (objItem.Caption).
    Public Class SWbemObject
        Inherits System.Dynamic.DynamicObject

        Private ReadOnly mcolValues As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Default Public Property Item(ByVal strName As String) As Object
            Get
                Return If(mcolValues.ContainsKey(strName), mcolValues(strName), DBNull.Value)
            End Get
            Set(ByVal value As Object)
                mcolValues(strName) = If(value, DBNull.Value)
            End Set
        End Property

        Public Overrides Function TryGetMember(ByVal binder As System.Dynamic.GetMemberBinder, ByRef result As Object) As Boolean
            result = Item(binder.Name)
            Return True
        End Function

        Friend Function Matches(ByVal colConditions As Dictionary(Of String, String)) As Boolean
            For Each objPair As KeyValuePair(Of String, String) In colConditions
                If LCase(CStr(Item(objPair.Key) & "")) <> LCase(objPair.Value) Then Return False
            Next
            Return True
        End Function

    End Class

    ' StdRegProv of root\default over this machine's registry (Mono's own).
    Public Class StdRegProv

        Public Function GetStringValue(ByVal lngHive As Object, ByVal strSubKey As String, ByVal strValueName As String, ByRef strValue As Object) As Integer
            Dim objRoot As Microsoft.Win32.RegistryKey
            Select Case CLng(lngHive) And &HFFFFFFFFL
                Case &H80000001L : objRoot = Microsoft.Win32.Registry.CurrentUser
                Case &H80000002L : objRoot = Microsoft.Win32.Registry.LocalMachine
                Case &H80000003L : objRoot = Microsoft.Win32.Registry.Users
                Case Else : objRoot = Microsoft.Win32.Registry.ClassesRoot
            End Select
            Dim objKey As Microsoft.Win32.RegistryKey = objRoot.OpenSubKey(strSubKey)
            If objKey Is Nothing Then Return 2
            strValue = objKey.GetValue(strValueName)
            objKey.Close()
            Return If(strValue Is Nothing, 1, 0)
        End Function

    End Class

End Namespace
