Option Strict Off
Option Explicit On
''' <summary>
''' The settings of one saved AD connection, handed from ADConnectionManager.EditExistingConnection
''' to frmEnumeration (ConnectInfo) to show that connection in edit mode.
''' </summary>
Public Class ConnectionSelInfo
    ''' <summary>
    ''' frmEnumeration.Mode: Create is 0 and Edit is 1.
    ''' </summary>
    Public OperationMode As Integer
    ''' <summary>
    ''' The domain was picked from the domain list (True) or typed in (EnterDomainName).
    ''' </summary>
    Public SelectDomain As Boolean
    Public EnterDomainName As Boolean
    Public DomainName As String = String.Empty
    ''' <summary>
    ''' True connects in the logon context; False connects as UserName.
    ''' </summary>
    Public Connect As Boolean
    Public UserName As String = String.Empty
    ''' <summary>
    ''' The credentials are kept in the stored profiles.
    ''' </summary>
    Public StoreApplet As Boolean
End Class
