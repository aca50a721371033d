' Holds the outcome of a domain-selection dialog, which is the chosen domain name and whether the
' dialog was canceled. The constructor calls Initialize, so every new instance starts with no name
' and not canceled.
Option Strict Off
Option Explicit On
Class DomainSelectionInfo
	Private strDomainName As String
	Private blnDialogCanceled As Boolean
	
    Public Property DomainName() As String
        Get
            DomainName = strDomainName
        End Get
        Set(ByVal Value As String)
            strDomainName = Value
        End Set
    End Property


    Public Property IsDialogCanceled() As Boolean
        Get
            IsDialogCanceled = blnDialogCanceled
        End Get
        Set(ByVal Value As Boolean)
            blnDialogCanceled = Value
        End Set
    End Property
	
	
	''' <summary>
	''' Resets both fields, so one instance can be cleared and reused for another round of the
	''' dialog.
	''' </summary>
	Public Sub Initialize()
        strDomainName = Nothing
        blnDialogCanceled = False
    End Sub

    Public Sub New()
        MyBase.New()
        Initialize()
    End Sub
End Class
