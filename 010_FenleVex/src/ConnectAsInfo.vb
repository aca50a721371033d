' Holds the settings and state of one connection: domain, host, user, password, cancel flag, ID,
' status and last error. These sit behind private properties that outside code reaches only
' through GetInfo and SetInfo, which pick the field from a ConMGRPropertyEnum value. SetInfo
' converts the incoming Object with CStr, CInt or CBool, so a value that cannot be converted
' raises a conversion error to the caller. The two last-error properties are read-once: each
' GetInfo of them returns the stored value and then clears it. New resets the other fields and
' leaves the status NotConnected.
Option Strict Off
Option Explicit On
Imports System.Runtime.InteropServices
<ProgId("ConnectAsInfo_NET.ConnectAsInfo")> Public Class ConnectAsInfo

    'local variable(s) to hold property value(s)
    Private ConnectionStatusValue As ConnectionManager.ConMGRConnectionStatusEnum
    Private strDomainName As String 'local copy
    Private strHostName As String 'local copy
    Private strUserName As String 'local copy
    Private strPassword As String 'local copy
    Private blnLoginCancelled As Boolean 'local copy
    Private strConnectionID As String 'local copy

    ''' <summary>
    ''' Not reset in Class_Initialize_Renamed; it starts at the Integer default 0 and goes back to 0
    ''' after each read through LastConnectionError.
    ''' </summary>
    Private lngLastConnectionError As Integer 'local copy
    Private strLastConnectionErrorDesc As String 'local copy
    ''' <summary>
    ''' Get hands back the stored text and then sets the field to vbNullString, so a second GetInfo
    ''' of the description with no SetInfo in between returns vbNullString.
    ''' </summary>
    Private Property LastConnectionErrorDesc() As String
        Get
            LastConnectionErrorDesc = strLastConnectionErrorDesc
            strLastConnectionErrorDesc = vbNullString
        End Get
        Set(ByVal Value As String)
            strLastConnectionErrorDesc = Value
        End Set
    End Property

    ''' <summary>
    ''' Read-and-clear: after SetInfo(ConMgrPropertyLastConnectionError, 53), the first GetInfo
    ''' returns 53 and the next returns 0, so a caller that needs the value twice must keep its own
    ''' copy.
    ''' </summary>
    Private Property LastConnectionError() As Integer
        Get
            LastConnectionError = lngLastConnectionError
            lngLastConnectionError = 0
        End Get
        Set(ByVal Value As Integer)
            lngLastConnectionError = Value
        End Set
    End Property

    Private Property LoginCancelled() As Boolean
        Get
            LoginCancelled = blnLoginCancelled

        End Get
        Set(ByVal Value As Boolean)
            blnLoginCancelled = Value
        End Set
    End Property

    Private Property DomainName() As String
        Get
            DomainName = strDomainName

        End Get
        Set(ByVal Value As String)
            strDomainName = Value

        End Set
    End Property

    Private Property HostName() As String
        Get
            HostName = strHostName
        End Get
        Set(ByVal Value As String)
            strHostName = Value
        End Set
    End Property


    Private Property UserName() As String
        Get
            UserName = strUserName
        End Get
        Set(ByVal Value As String)
            'used when assigning a value to the property, on the left side of an assignment.
            strUserName = Value
        End Set
    End Property


    Private Property Password() As String
        Get
            Password = strPassword
        End Get
        Set(ByVal Value As String)
            strPassword = Value
        End Set
    End Property

    Private Property ConnectionID() As String
        Get
            ConnectionID = strConnectionID
        End Get
        Set(ByVal Value As String)
            strConnectionID = Value
        End Set
    End Property

    Private Property ConnectionStatus() As ConnectionManager.ConMGRConnectionStatusEnum
        Get
            ConnectionStatus = ConnectionStatusValue

        End Get
        Set(ByVal Value As ConnectionManager.ConMGRConnectionStatusEnum)
            ConnectionStatusValue = Value
        End Set
    End Property


    Public Function GetInfo(ByRef PropertyName As ConnectionManager.ConMGRPropertyEnum) As Object
        'Return the value of the requested property.
        'The property name
        'is held in PropertyName. The value is held in With ConnectAsInfo i.e.
        '.HostName, .UserName, .<etc...>.
        Dim varGetD As Object
        ' Result for a PropertyName outside the enum's nine members, since the Select has no Case
        ' Else.
        varGetD = vbNullString

        Select Case PropertyName
            Case ConnectionManager.ConMGRPropertyEnum.ConMgrPropertyDomainName
                varGetD = DomainName
            Case ConnectionManager.ConMGRPropertyEnum.ConMgrPropertyHostName
                varGetD = HostName
            Case ConnectionManager.ConMGRPropertyEnum.ConMgrPropertyUserName
                varGetD = UserName
            Case ConnectionManager.ConMGRPropertyEnum.ConMgrPropertyPassword
                varGetD = Password
            Case ConnectionManager.ConMGRPropertyEnum.ConMgrPropertyConnectionStatus
                varGetD = ConnectionStatus
            Case ConnectionManager.ConMGRPropertyEnum.ConMgrPropertyLoginCanceled
                varGetD = LoginCancelled
            Case ConnectionManager.ConMGRPropertyEnum.ConMgrPropertyConnectionID
                varGetD = ConnectionID
            Case ConnectionManager.ConMGRPropertyEnum.ConMgrPropertyLastConnectionError
                ' Reading this property clears it, so GetInfo has a side effect for the two
                ' last-error members only.
                varGetD = LastConnectionError
            Case ConnectionManager.ConMGRPropertyEnum.ConMgrPropertyLastConnectionErrorDesc
                varGetD = LastConnectionErrorDesc

        End Select

        GetInfo = varGetD
    End Function

    Public Sub SetInfo(ByRef PropertyName As ConnectionManager.ConMGRPropertyEnum, ByRef varPropValue As Object)
        'Sets the value of the requested property.
        'The property name
        'is held in PropertyName. The value is held in varPropValue.

        Select Case PropertyName
            Case ConnectionManager.ConMGRPropertyEnum.ConMgrPropertyDomainName
                DomainName = CStr(varPropValue)
            Case ConnectionManager.ConMGRPropertyEnum.ConMgrPropertyHostName
                HostName = CStr(varPropValue)
            Case ConnectionManager.ConMGRPropertyEnum.ConMgrPropertyUserName
                UserName = CStr(varPropValue)
            Case ConnectionManager.ConMGRPropertyEnum.ConMgrPropertyPassword
                Password = CStr(varPropValue)
            Case ConnectionManager.ConMGRPropertyEnum.ConMgrPropertyConnectionStatus
                ' CInt turns the Object into an Integer, and Option Strict Off lets it be stored
                ' into the enum-typed property without a cast; a number outside -1 to 1 is stored
                ' as it is.
                ConnectionStatus = CInt(varPropValue)
            Case ConnectionManager.ConMGRPropertyEnum.ConMgrPropertyLoginCanceled
                ' CBool turns any nonzero number into True; a value it cannot convert raises an
                ' error, since SetInfo has no error handling.
                LoginCancelled = CBool(varPropValue)
            Case ConnectionManager.ConMGRPropertyEnum.ConMgrPropertyConnectionID
                ConnectionID = CStr(varPropValue)
            Case ConnectionManager.ConMGRPropertyEnum.ConMgrPropertyLastConnectionError
                LastConnectionError = CInt(varPropValue)
            Case ConnectionManager.ConMGRPropertyEnum.ConMgrPropertyLastConnectionErrorDesc
                LastConnectionErrorDesc = CStr(varPropValue)
        End Select
    End Sub


    ''' <summary>
    ''' Called from New, so every new instance reports NotConnected and LoginCancelled False until
    ''' SetInfo changes them.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        strDomainName = vbNullString
        strHostName = vbNullString
        strUserName = vbNullString
        strPassword = vbNullString
        blnLoginCancelled = False
        strConnectionID = vbNullString
        ConnectionStatusValue = ConnectionManager.ConMGRConnectionStatusEnum.ConMGRConnectionStatusNotConnected
    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub
End Class
