Option Strict Off
Option Explicit On
''' <summary>
''' Data holder for one entry. HostInfoManager hands out copies from enumeration.
''' </summary>
Friend Class HostInfo
	'=========================================================================
	'
	' Name:     Class HostInfo
	' Purpose:  This class is used to store the domain name, host name,
	'           its IP Address, error number, and error message
	'           encountered when resolving the domain and the host name for
	'           a computer.
    '           The class is part of the HostInfoManager Class and the 
    '           ValidHostList Class
	'
	' Revisions:
	' 29 Dec 1999 -  Added a Variable called strIPaddress to store the
	'                IP Address of the host
	' 20 Jan 1999 Converted to VB6
	'=========================================================================
	
	'Variables
	' - store host info
    Private strDomainName As String
	Private strHostName As String
	Private strKey As String
	' - store error info
    Private lngErrorNumber As Integer
	Private strErrorMessage As String
    Private strIPaddress As String


    Public Property DomainName() As String
        Get
            DomainName = strDomainName
        End Get
        Set(ByVal Value As String)
            strDomainName = Value

        End Set
    End Property

    Public Property HostName() As String
        Get
            HostName = strHostName
        End Get
        Set(ByVal Value As String)
            strHostName = Value

        End Set
    End Property

    ''' <summary>
    ''' Nonzero means the lookup failed. HostInfoManager counts the entry as an error item, and the
    ''' form shows the message instead of the names.
    ''' </summary>
    Public Property ErrorNumber() As Integer
        Get
            ErrorNumber = lngErrorNumber

        End Get
        Set(ByVal Value As Integer)
            lngErrorNumber = Value

        End Set
    End Property

    Public Property ErrorMessage() As String
        Get
            ErrorMessage = strErrorMessage

        End Get
        Set(ByVal Value As String)
            strErrorMessage = Value

        End Set
    End Property

    Public Property IPAddress() As String
        Get
            '* Return the IP address of the hostname
            IPAddress = strIPaddress

        End Get
        Set(ByVal Value As String)
            strIPaddress = Value

        End Set
    End Property

    ''' <summary>
    ''' Zero means no error. The strings start as Nothing, so an entry without an IP address keeps a
    ''' Nothing IPAddress.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        '* Initialize variables
		lngErrorNumber = 0
		strErrorMessage = vbNullString
	End Sub
	
	Public Sub New()
		MyBase.New()
		Class_Initialize_Renamed()
	End Sub

End Class
