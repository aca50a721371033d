Option Strict Off
Option Explicit On

''' <summary>
''' Completes the host's tblPasswordPolicy row, written before by GetPolicyDetails, with the two
''' settings that come from the resultant set of policy (WMI root\RSOP\Computer): password
''' complexity and reversible encryption. A setting that no policy defines is stored as
''' "Not defined".
''' </summary>
Public Class AdditionalPasswordPolicy

    Const MODULE_NAME As String = "AdditionalPasswordPolicy"

    Private mstrAppPath As String
    Private mstrUserName As String
    Private mstrPassword As String
    Private mstrDomainName As String
    Private mstrHostName As String
    Private mstrErrorLogFile As String
    Private mobjConnectionMGR As Object

    WriteOnly Property ConnectionMGRObject() As Object
        Set(ByVal Value As Object)
            mobjConnectionMGR = Value
        End Set
    End Property

    Property AppPath() As String
        Get
            AppPath = mstrAppPath
        End Get
        Set(ByVal Value As String)
            mstrAppPath = Value
            gstrAppPath = Value
        End Set
    End Property

    WriteOnly Property ErrorLogFileName() As String
        Set(ByVal Value As String)
            mstrErrorLogFile = Value
        End Set
    End Property

    WriteOnly Property HostName() As String
        Set(ByVal Value As String)
            mstrHostName = Value
        End Set
    End Property

    WriteOnly Property ConnectAsPassword() As String
        Set(ByVal Value As String)
            mstrPassword = Value
        End Set
    End Property

    WriteOnly Property DomainName() As String
        Set(ByVal Value As String)
            mstrDomainName = Value
        End Set
    End Property

    WriteOnly Property ConnectAsUser() As String
        Set(ByVal Value As String)
            mstrUserName = Value
        End Set
    End Property

    Public Sub CollectData(ByVal strReportID As String, ByVal strResourceName As String, ByVal strTabName As String, ByVal strDatabaseName As String, ByVal blnRefreshData As Boolean, ByVal lngWndHandle As Integer)
        On Error GoTo ErrorHandler
        Dim objWMISvc As Object = Nothing
        Dim varErrorInfo As Object = Nothing
        Dim objSetting As Object
        Dim strComplexity As String = "Not defined"
        Dim strClearText As String = "Not defined"
        Dim objConnection As Object = Nothing
        Dim objCommand As Object

        If Not WMIOpenObjectEx(mstrHostName, "root\RSOP\Computer", mstrUserName, mstrPassword, objWMISvc, varErrorInfo) Then
            SetErrorInfo(strDatabaseName, mstrHostName, strReportID, strTabName, varErrorInfo(0), varErrorInfo(1), MODULE_NAME, "CollectData")
            Exit Sub
        End If
        ' precedence = 1 gives, for each setting, the value of the policy that is in effect.
        For Each objSetting In objWMISvc.ExecQuery("Select * from RSOP_SecuritySettingBoolean where precedence = 1")
            Select Case objSetting.KeyName
                Case "PasswordComplexity"
                    strComplexity = IIf(objSetting.Setting, "Enabled", "Disabled")
                Case "ClearTextPassword"
                    strClearText = IIf(objSetting.Setting, "Enabled", "Disabled")
            End Select
        Next

        If OpenConnection(objConnection, strDatabaseName) Then
            objCommand = CreateObject("ADODB.Command")
            objCommand.ActiveConnection = objConnection
            objCommand.CommandText = "Update [tblPasswordPolicy] Set [Password must meet complexity requirements] = ?, [Store password using reversible encryption for all domain users] = ? Where [Host Name] = ?"
            objCommand.Parameters.Append(objCommand.CreateParameter("Complexity", 202, 1, 25, strComplexity))
            objCommand.Parameters.Append(objCommand.CreateParameter("ClearText", 202, 1, 25, strClearText))
            objCommand.Parameters.Append(objCommand.CreateParameter("HostName", 202, 1, 255, mstrHostName))
            objCommand.Execute(, , adExecuteNoRecords)
            objCommand = Nothing
            CloseConnection(objConnection)
        End If
        Exit Sub
ErrorHandler:
        SetErrorInfo(strDatabaseName, mstrHostName, strReportID, strTabName, Err.Number, Err.Description, MODULE_NAME, "CollectData")
        If Not objConnection Is Nothing Then CloseConnection(objConnection)
    End Sub

End Class
