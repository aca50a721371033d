' Supplies a NavigatorBase-driven wizard with two views registered in order, ServerSelection then
' AccountSelection, and builds each view on request from its name. The UserProfileInfo given to
' the constructor, or set later through UserProfInfoObject, is passed to every view created
' afterwards.
Imports Pelvera.Office.Application.UI

#Region "Class ExportWizardNavigator."

Public Class ExportWizardNavigator
    Inherits NavigatorBase
    Private mstrAppPath As String
    Private mstrErrorLogFileName As String
    Private mobjUserProfile As UserProfile
    Private objUserProfInfoObject As UserProfileInfo
    Public Sub New(ByVal containerPanel As Panel, ByVal objUserInfo As UserProfileInfo)
        MyBase.New(containerPanel)
        Me.IsWelcomeViewAttached = True
        objUserProfInfoObject = objUserInfo
    End Sub
    Public Property UserProfInfoObject() As UserProfileInfo
        Get
            Return objUserProfInfoObject
        End Get
        Set(ByVal value As UserProfileInfo)
            objUserProfInfoObject = value
        End Set
    End Property
    ''' <summary>
    ''' Names other than the two registered views fall through the Select and return Nothing.
    ''' </summary>
    Protected Overrides Function CreateFormView(ByVal viewName As String) As FormView
        Dim objFrmView As FormView = Nothing
        Select Case viewName
            Case "ServerSelection"
                objFrmView = New ServerSelection(viewName, UserProfInfoObject)
            Case "AccountSelection"
                objFrmView = New AccountSelection(viewName, UserProfInfoObject)
        End Select
        Return objFrmView
    End Function

    Protected Overrides Sub Initialize()
        ViewNames.AddLast("ServerSelection")
        ViewNames.AddLast("AccountSelection")
    End Sub


End Class
#End Region
