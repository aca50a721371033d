' Holds the settings of one share profile as plain get/set properties, with no validation or
' behaviour, so callers can fill it in and read it back in any order.
Imports SELLETOCommon

Public Class ShareProfileInfo
    ''' <summary>
    ''' Each string field starts as String.Empty, so reading its property before setting it gives an
    ''' empty string rather than Nothing.
    ''' </summary>
    Private m_ProfileName As [String] = [String].Empty
    ''' <summary>
    ''' Defaults to 0 and is stored separately from ScanProfileMode; setting one does not change the
    ''' other.
    ''' </summary>
    Private m_OperationMode As Int32
    Private m_SelectedScanProfileName As [String] = [String].Empty
    Private m_DatabasePath As [String] = [String].Empty
    Private m_ErrorLogFile As [String] = [String].Empty
    ''' <summary>
    ''' Has no initializer, so it stays Nothing until ShareDomWrapper is assigned.
    ''' </summary>
    Private m_ShareDomWrapper As List(Of ShareDomainWrapper)
    ''' <summary>
    ''' Create is the first member, with value 0, so a new instance reports Create as its
    ''' ScanProfileMode until it is set.
    ''' </summary>
    Public Enum Modes
        Create
        Edit
        Delete
    End Enum
    Private m_AppPath As [String] = [String].Empty
    Private m_ScanProfileMode As Modes
    Public Property ScanProfileMode() As Modes
        Get
            Return m_ScanProfileMode
        End Get
        Set(ByVal value As Modes)
            m_ScanProfileMode = value
        End Set
    End Property
    Public Property AppPath() As [String]
        Get
            Return m_AppPath
        End Get
        Set(ByVal value As [String])
            m_AppPath = value
        End Set
    End Property

    ''' <summary>
    ''' Get and Set hand over the list reference itself, so adding to or removing from the returned
    ''' list changes what this object holds.
    ''' </summary>
    Public Property ShareDomWrapper() As List(Of ShareDomainWrapper)
        Get
            Return m_ShareDomWrapper
        End Get
        Set(ByVal value As List(Of ShareDomainWrapper))
            m_ShareDomWrapper = value
        End Set
    End Property

    Public Property ErrorLogFile() As [String]
        Get
            Return m_ErrorLogFile
        End Get
        Set(ByVal value As [String])
            m_ErrorLogFile = value
        End Set
    End Property

    Public Property ProfileName() As [String]
        Get
            Return m_ProfileName
        End Get
        Set(ByVal value As [String])
            m_ProfileName = value
        End Set
    End Property

    Public Property OperationMode() As Int32
        Get
            Return m_OperationMode
        End Get
        Set(ByVal value As Int32)
            m_OperationMode = value
        End Set
    End Property

    Public Property SelectedScanProfileName() As [String]
        Get
            Return m_SelectedScanProfileName
        End Get
        Set(ByVal value As [String])
            m_SelectedScanProfileName = value
        End Set
    End Property

    Public Property DatabasePath() As [String]
        Get
            Return m_DatabasePath
        End Get
        Set(ByVal value As [String])
            m_DatabasePath = value
        End Set
    End Property
End Class
