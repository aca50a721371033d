''' <summary>
''' Carries the state shared between UserProfile and the profile forms for one operation: folder,
''' log and database paths, product version, selected servers and accounts, profile names, and the
''' account-kind flags. UserProfile fills it before each operation; ProfileObject is write-only, so
''' the owning instance can be read back only through the public mobjUserProfile field. The getters
''' return the dictionaries themselves, so changes made by callers affect the stored state.
''' OperationMode converts the Modes value with CInt both ways, and ScanProfileMode stores an
''' Integer in the ProfileType field, so Modes.Create (0) becomes ProfileType.Server (0).
''' </summary>
Public Class UserProfileInfo

#Region "Private Variables "

    Private mstrErrorLogFileName As String
    Private mstrAppPath As String

#End Region

#Region "Public Variables"

    Public mobjUserProfile As UserProfile

#End Region

#Region "Enumerators"

    Public Enum Modes
        Create = 0
        Edit = 1
        Delete = 2
    End Enum

    Public Enum ProfileType
        Server = 0
        ScanProfile = 1
    End Enum


#End Region

#Region "Variable Declarations"

    Dim objUserProfInfoObject As UserProfileInfo

    Dim dctSelectedServers As New Dictionary(Of String, String)
    Dim dctSelectedUserAccounts As New Dictionary(Of String, List(Of String))
    Dim strProfileName As String = String.Empty
    Dim iMode As UserProfileInfo.Modes

    Dim lvwUserAccounts As ListView
    Dim iProfileType As ProfileType
    Dim blnIsUserAccount As Boolean

    Dim blnIsLocalGroup As Boolean
    Dim blnIsGlobalGroup As Boolean
    Dim strSelectedScanProfileName As String = String.Empty
    Dim strProductVersion As String = String.Empty
    Dim strDatabasePath As String = String.Empty


#End Region

#Region "Properties"

    Public Property SelectedServers() As Dictionary(Of String, String)
        Get
            Return dctSelectedServers
        End Get
        Set(value As Dictionary(Of String, String))
            dctSelectedServers = value
        End Set
    End Property

    Public Property AppPath() As String
        Get
            Return mstrAppPath
        End Get

        Set(ByVal value As String)
            mstrAppPath = value
        End Set
    End Property

    Public Property ErrorLogFileName() As String
        Get
            Return mstrErrorLogFileName
        End Get
        Set(ByVal value As String)
            mstrErrorLogFileName = value
        End Set
    End Property

    Public WriteOnly Property ProfileObject() As UserProfile
        Set(ByVal value As UserProfile)
            mobjUserProfile = value
        End Set
    End Property


    Public Property ProfileName() As String
        Get
            Return strProfileName
        End Get
        Set(value As String)
            strProfileName = value
        End Set
    End Property

    Public Property SelectedUserAccounts() As Dictionary(Of String, List(Of String))
        Get
            Return dctSelectedUserAccounts
        End Get

        Set(ByVal value As Dictionary(Of String, List(Of String)))
            dctSelectedUserAccounts = value
        End Set
    End Property

    Public Property OperationMode() As String
        Get
            Return CInt(iMode)
        End Get
        Set(ByVal value As String)
            iMode = CInt(value)
        End Set
    End Property


    Public Property ScanProfileMode() As Integer
        Get
            Return iProfileType
        End Get
        Set(ByVal value As Integer)
            iProfileType = value
        End Set
    End Property

    Public Property IsUserAccount() As Boolean
        Get
            Return blnIsUserAccount
        End Get
        Set(ByVal value As Boolean)
            blnIsUserAccount = value
        End Set
    End Property

    Public Property IsLocalGroup() As Boolean
        Get
            Return blnIsLocalGroup
        End Get
        Set(ByVal value As Boolean)
            blnIsLocalGroup = value
        End Set
    End Property

    Public Property IsGlobalGroup() As Boolean
        Get
            Return blnIsGlobalGroup
        End Get
        Set(ByVal value As Boolean)
            blnIsGlobalGroup = value
        End Set
    End Property

    Public Property SelectedScanProfileName() As String
        Get
            Return strSelectedScanProfileName
        End Get
        Set(ByVal value As String)
            strSelectedScanProfileName = value
        End Set
    End Property

    Public Property ProductVersion() As String
        Get
            Return strProductVersion
        End Get
        Set(ByVal value As String)
            strProductVersion = value
        End Set
    End Property

    Public Property DatabasePath() As String
        Get
            Return strDatabasePath
        End Get
        Set(ByVal value As String)
            strDatabasePath = value
        End Set
    End Property


#End Region

End Class
