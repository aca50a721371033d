'   *********************************************************************************************************************************************
'   ProfileInfo class:  Stores Profile info used in a DropDown list usually.
'   *********************************************************************************************************************************************
<System.Runtime.InteropServices.ProgId("ProfileInfo_NET.ProfileInfo")>
Public Class ProfileInfo
    ''' <summary>
    ''' Holds the display name exactly as assigned, with no trimming or validation, and is Nothing
    ''' until ProfileName is set.
    ''' </summary>
    Private mstrScanProfileName As String
    ''' <summary>
    ''' Profile category from ScanProfile's enum; it stays at the enum's zero value until
    ''' ProfileType is set.
    ''' </summary>
    Private mScanProfileType As ScanProfile.ScanProfileTypeEnum
    Private lngWindowsVersionMask As Integer
    ''' <summary>
    ''' Changes only through the IsDirty setter; the class never sets or clears it, so callers
    ''' decide when a profile counts as changed.
    ''' </summary>
    Private mblnIsDirty As Boolean


    Public Property ProfileName() As String
        Get
            ProfileName = mstrScanProfileName
        End Get
        Set(ByVal Value As String)
            mstrScanProfileName = Value
        End Set
    End Property

    Public Property ProfileType() As ScanProfile.ScanProfileTypeEnum
        Get
            ProfileType = mScanProfileType
        End Get
        Set(ByVal Value As ScanProfile.ScanProfileTypeEnum)
            mScanProfileType = Value
        End Set
    End Property

    Public Property IsDirty() As Boolean
        Get
            IsDirty = mblnIsDirty
        End Get
        Set(ByVal Value As Boolean)
            mblnIsDirty = Value
        End Set
    End Property

End Class
