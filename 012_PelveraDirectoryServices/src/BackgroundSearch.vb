' Runs one directory search from stored settings and hands each hit to listeners through an event.
' A caller sets the properties, subscribes to ResultFound and SearchCompleted, then calls
' StartSearch, which raises both events on its own thread before returning. Setting ISThreadStoped
' to True stops delivery at the next result. SearchCompleted carries Nothing on success, or the
' exception that ended the search.
Imports System.DirectoryServices
Friend Class BackgroundSearch
    Event ResultFound(ByVal result As SearchResult)
    Event SearchCompleted(ByVal SearchError As Exception)
    Private m_FilterString As String
    Private m_PageSize As Integer
    Private m_RootPath As String
    Private m_PropertiesToLoad() As String
    Private m_IntegratedAuthentication As Boolean
    Private m_UserID As String
    Private m_Password As String
    ''' <summary>
    ''' Read before each result; once True the loop exits. Nothing here resets it, so a later
    ''' StartSearch raises no results until it is set back to False.
    ''' </summary>
    Private mblnIsThreadStoped As Boolean = False

    Property IntegratedAuthentication() As Boolean
        Get
            Return m_IntegratedAuthentication
        End Get
        Set(ByVal value As Boolean)
            m_IntegratedAuthentication = value
        End Set
    End Property


    Property UserID() As String
        Get
            Return m_UserID
        End Get
        Set(ByVal value As String)
            m_UserID = value
        End Set
    End Property

    Property Password() As String
        Get
            Return m_Password
        End Get
        Set(ByVal value As String)
            m_Password = value
        End Set
    End Property

    Property PropertiesToLoad() As String()
        Get
            Return m_PropertiesToLoad
        End Get
        Set(ByVal value As String())
            m_PropertiesToLoad = value
        End Set
    End Property

    Property FilterString() As String
        Get
            Return m_FilterString
        End Get
        Set(ByVal value As String)
            m_FilterString = value
        End Set
    End Property

    Property PageSize() As Integer
        Get
            Return m_PageSize
        End Get
        Set(ByVal value As Integer)
            m_PageSize = value
        End Set
    End Property

    Property RootPath() As String
        Get
            Return m_RootPath
        End Get
        Set(ByVal value As String)
            m_RootPath = value
        End Set
    End Property

    Property ISThreadStoped() As Boolean
        Get
            Return mblnIsThreadStoped
        End Get
        Set(ByVal Value As Boolean)
            mblnIsThreadStoped = Value
        End Set
    End Property

    Public Sub StartSearch()
        ' A failing step ends the search, and its error is passed on with SearchCompleted.
        On Error GoTo ErrHandler
        Dim SearchError As Exception = Nothing
        Dim de As DirectoryEntry
        de = New DirectoryEntry(RootPath)
        ' Username and Password are assigned only when this flag is True; otherwise they stay
        ' unset on the entry.
        If IntegratedAuthentication Then
            de.Username = UserID
            de.Password = Password
        End If
        Dim ds As DirectorySearcher
        ds = New DirectorySearcher(de)
        ' If PropertiesToLoad is Nothing, this step fails, and the error reaches listeners through
        ' SearchCompleted.
        ds.PropertiesToLoad.AddRange(PropertiesToLoad)
        ds.PageSize = PageSize
        ds.Filter = FilterString
        Dim ResultColl As SearchResultCollection
        Dim result As SearchResult
        ResultColl = ds.FindAll()
        ' Enumeration can also fail partway, after some ResultFound events have already been
        ' raised.
        For Each result In ResultColl
            If mblnIsThreadStoped = False Then
                RaiseEvent ResultFound(result)
            Else
                Exit For
            End If
        Next
CleanUp:
        ' After a failed step, some of these are still Nothing.
        On Error Resume Next
        ResultColl.Dispose()
        ds.Dispose()
        de.Dispose()
        RaiseEvent SearchCompleted(SearchError)
        Exit Sub
ErrHandler:
        ' The error is captured here because Resume clears Err before CleanUp runs.
        SearchError = Err.GetException()
        Resume CleanUp
    End Sub

End Class
