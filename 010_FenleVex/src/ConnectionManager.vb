' Keeps a registry of ConnectAsInfo objects in a VB Collection keyed by the lowercased connection
' ID, and offers lookup, add, replace and remove by that key. Every keyed access lowercases the ID
' first, so callers may pass any letter case. Lookups run under On Error Resume Next and test
' Err.Number, because Collection.Item raises an error for a missing key. Each reader then falls
' back to a default such as vbNullString, False, 0 or ConMGRConnectionStatusUnknown.
' GetUniqueConnectionID turns a proposed ID into a free key, which can be stored as the object's
' ConnectionID before AddConnection; AddConnection refuses an ID already present.
Option Strict Off
Option Explicit On
Imports System.Runtime.InteropServices
<ProgId("ConnectionManager_NET.ConnectionManager")> Public Class ConnectionManager


    'local variable to hold collection
    Private colConnectAsInfoList As Collection

    Public Enum ConMGRConnectionStatusEnum
        ConMGRConnectionStatusUnknown = -1
        ConMGRConnectionStatusNotConnected = 0
        ConMGRConnectionStatusConnected = 1
    End Enum

    ''' <summary>
    ''' Selects the field for both GetInfo methods and for ConnectAsInfo.SetInfo; the explicit
    ''' values 0 to 8 are what a caller passing a plain number selects.
    ''' </summary>
    Public Enum ConMGRPropertyEnum
        ConMgrPropertyDomainName = 0
        ConMgrPropertyHostName = 1
        ConMgrPropertyUserName = 2
        ConMgrPropertyPassword = 3
        ConMgrPropertyLoginCanceled = 4
        ConMgrPropertyConnectionID = 5
        ConMgrPropertyConnectionStatus = 6
        ConMgrPropertyLastConnectionError = 7
        ConMgrPropertyLastConnectionErrorDesc = 8
    End Enum

    ''' <summary>
    ''' Rewrites its ByRef argument to a lowercased ID that is not yet a key. If the ID is taken,
    ''' the suffixes -1, -2 and so on are appended to it until a lookup fails. With "srv" and
    ''' "srv-1" stored, "Srv" becomes "srv-2". With an empty collection the lowercased input comes
    ''' back unchanged.
    ''' </summary>
    Public Sub GetUniqueConnectionID(ByRef strCurrentIDValue As String)

        On Error Resume Next

        Dim blnGood As Boolean
        Dim sint As Short
        Dim objConnectAsInfo As ConnectAsInfo

        Dim strNewID As String

        strNewID = LCase(strCurrentIDValue)

        If ConnectionEntriesPresent Then

            Err.Clear()

            ' Success here means the key exists; a missing key sets Err.Number and skips the
            ' search.
            objConnectAsInfo = colConnectAsInfoList.Item(strNewID)

            If Err.Number = 0 Then
                'OK, item was enumerated, keep trying for a new value
                blnGood = True

                sint = 1
                ' Each suffix is built on the base, not on the previous candidate, so the tries
                ' are srv-1, srv-2 rather than srv-1-2.
                Dim strBaseID As String = strNewID
                Do While blnGood

                    strNewID = strBaseID & "-" & CStr(sint)

                    Err.Clear()

                    objConnectAsInfo = colConnectAsInfoList.Item(strNewID)

                    ' A nonzero Err.Number means the candidate key is free; sint still advances,
                    ' but the loop ends.
                    If Err.Number Then
                        'We've found our unique ID
                        blnGood = False
                    End If

                    sint = sint + 1
                Loop

            End If
        End If

        strCurrentIDValue = strNewID

    End Sub

    ''' <summary>
    ''' Returns True only when the object was stored. A Nothing argument, a missing collection or an
    ''' ID already present (case ignored) leave the collection unchanged and return False.
    ''' </summary>
    Public Function AddConnection(ByRef objConnectAsInfo As ConnectAsInfo) As Boolean
        'Add an item to the collection
        On Error Resume Next

        Dim strID As String
        Dim objTempConnectionObject As ConnectAsInfo
        Dim blnReturnValue As Boolean


        blnReturnValue = False

        'Test for objConnectAsInfo = Nothing
        If objConnectAsInfo Is Nothing = True Then Exit Function
        If colConnectAsInfoList Is Nothing = True Then Exit Function


        ' The key is taken from the object's own ConnectionID at the time of the call; changing
        ' that ID later through SetInfo does not move the entry.
        strID = LCase(objConnectAsInfo.GetInfo(ConnectionManager.ConMGRPropertyEnum.ConMgrPropertyConnectionID))

        Err.Clear()
        objTempConnectionObject = colConnectAsInfoList.Item(strID)

        ' The temp variable starts as Nothing and stays so when Item raises for a missing key, so
        ' Nothing here means the ID is free.
        If objTempConnectionObject Is Nothing Then
            colConnectAsInfoList.Add(objConnectAsInfo, strID)
            blnReturnValue = True
        End If

        Err.Clear()

        AddConnection = blnReturnValue

    End Function

    ''' <summary>
    ''' A blank or whitespace-only ID, or an empty collection, returns False without touching the
    ''' collection; otherwise False means no entry had that key.
    ''' </summary>
    Public Function RemoveConnection(ByVal strConnectionID As String) As Boolean
        'Remove an item from the collection
        On Error Resume Next

        Dim blnSuccess As Boolean

        blnSuccess = False

        If Len(Trim(strConnectionID)) = 0 Then Exit Function

        If Not ConnectionEntriesPresent Then Exit Function

        Err.Clear()
        colConnectAsInfoList.Remove(LCase(strConnectionID))
        If Err.Number = 0 Then
            blnSuccess = True
        End If
        Err.Clear()

        RemoveConnection = blnSuccess

    End Function

    ''' <summary>
    ''' Replaces the stored object under the same key and returns True. It returns False for a blank
    ''' ID, an empty collection or an unknown key. The ConnectionID inside the new object is not
    ''' checked against strConnectionID.
    ''' </summary>
    Public Function UpdateConnectionInfo(ByVal strConnectionID As String, ByRef objConnectAsInfo As ConnectAsInfo) As Boolean

        On Error Resume Next

        Dim blnReturnValue As Boolean
        Dim objTempHolder As ConnectAsInfo

        blnReturnValue = False

        If Len(Trim(strConnectionID)) = 0 Then Exit Function

        If Not ConnectionEntriesPresent Then Exit Function

        Err.Clear()

        objTempHolder = colConnectAsInfoList.Item(LCase(strConnectionID))

        If Err.Number = 0 Then
            ' Remove then Add is how the item is swapped, because a Collection entry has no setter
            ' to reassign it in place; the replaced entry moves to the end of the collection's
            ' order.
            colConnectAsInfoList.Remove(LCase(strConnectionID))
            colConnectAsInfoList.Add(objConnectAsInfo, LCase(strConnectionID))
            blnReturnValue = True
        End If

        Err.Clear()
        UpdateConnectionInfo = blnReturnValue


    End Function

    Private Sub Class_Initialize_Renamed()
        'creates the collection when this class is created
        If colConnectAsInfoList Is Nothing Then colConnectAsInfoList = New Collection
    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub
    ''' <summary>
    ''' Removes position 1 (Collection indexes from 1) until Count is 0, then drops the reference.
    ''' </summary>
    Private Sub Class_Terminate_Renamed()
        'destroys collection when this class is terminated

        If Not colConnectAsInfoList Is Nothing Then
            Do While colConnectAsInfoList.Count > 0
                colConnectAsInfoList.Remove(1)
            Loop
        End If

        colConnectAsInfoList = Nothing

    End Sub

    ''' <summary>
    ''' This and the other private readers share one pattern: look up the lowercased ID, and on a
    ''' missing key return a default instead of raising.
    ''' </summary>
    Private Function GetHostName(ByVal strConnectionID As String) As Object
        On Error Resume Next

        Dim objConnectAsInfo As ConnectAsInfo
        Dim varHostName As Object
        varHostName = vbNullString

        Err.Clear()
        objConnectAsInfo = colConnectAsInfoList.Item(LCase(strConnectionID))
        If Err.Number = 0 Then
            varHostName = objConnectAsInfo.GetInfo(ConnectionManager.ConMGRPropertyEnum.ConMgrPropertyHostName)
        End If

        Err.Clear()
        GetHostName = varHostName

    End Function

    ''' <summary>
    ''' Returns False when the ID is unknown, so a missing connection cannot be told apart from one
    ''' whose login was not cancelled.
    ''' </summary>
    Private Function IsLoginCanceled(ByRef strConnectionID As String) As Object
        On Error Resume Next
        Dim varLoginCanceled As Object
        Dim objConnectAsInfo As ConnectAsInfo

        varLoginCanceled = False

        Err.Clear()

        objConnectAsInfo = colConnectAsInfoList.Item(LCase(strConnectionID))

        If Err.Number = 0 Then
            varLoginCanceled = objConnectAsInfo.GetInfo(ConnectionManager.ConMGRPropertyEnum.ConMgrPropertyLoginCanceled)
        End If

        Err.Clear()
        IsLoginCanceled = varLoginCanceled

    End Function

    Private Function GetPassword(ByRef strConnectionID As String) As Object
        On Error Resume Next

        Dim objConnectAsInfo As ConnectAsInfo
        Dim varPassword As Object
        varPassword = vbNullString

        Err.Clear()
        objConnectAsInfo = colConnectAsInfoList.Item(LCase(strConnectionID))
        If Err.Number = 0 Then
            varPassword = objConnectAsInfo.GetInfo(ConnectionManager.ConMGRPropertyEnum.ConMgrPropertyPassword)
        End If

        Err.Clear()
        GetPassword = varPassword


    End Function

    Private Function GetUserName(ByRef strConnectionID As String) As Object
        On Error Resume Next

        Dim objConnectAsInfo As ConnectAsInfo
        Dim varUserName As Object
        varUserName = vbNullString

        Err.Clear()
        objConnectAsInfo = colConnectAsInfoList.Item(LCase(strConnectionID))
        If Err.Number = 0 Then
            varUserName = objConnectAsInfo.GetInfo(ConnectionManager.ConMGRPropertyEnum.ConMgrPropertyUserName)
        End If

        Err.Clear()
        GetUserName = varUserName

    End Function

    ''' <summary>
    ''' Exits early for a blank ID or an empty collection. Because that happens before the GetInfo
    ''' assignment, the result is then Nothing rather than objReturn's vbNullString.
    ''' </summary>
    Public Function GetInfo(ByRef PropertyName As ConnectionManager.ConMGRPropertyEnum, ByRef strConnectionID As String) As Object
        Dim objReturn As Object
        objReturn = vbNullString

        If Len(Trim(strConnectionID)) = 0 Then Exit Function
        If Not ConnectionEntriesPresent Then Exit Function

        Select Case PropertyName
            Case ConnectionManager.ConMGRPropertyEnum.ConMgrPropertyHostName
                objReturn = GetHostName(strConnectionID)
            Case ConnectionManager.ConMGRPropertyEnum.ConMgrPropertyUserName
                objReturn = GetUserName(strConnectionID)
            Case ConnectionManager.ConMGRPropertyEnum.ConMgrPropertyPassword
                objReturn = GetPassword(strConnectionID)
            Case ConnectionManager.ConMGRPropertyEnum.ConMgrPropertyConnectionStatus
                objReturn = GetConnectionStatus(strConnectionID)
            Case ConnectionManager.ConMGRPropertyEnum.ConMgrPropertyLoginCanceled
                objReturn = IsLoginCanceled(strConnectionID)
            Case ConnectionManager.ConMGRPropertyEnum.ConMgrPropertyLastConnectionError
                objReturn = GetLastConnectionError(strConnectionID)
            Case ConnectionManager.ConMGRPropertyEnum.ConMgrPropertyLastConnectionErrorDesc
                objReturn = GetLastConnectionErrorDesc(strConnectionID)
            ' DomainName and ConnectionID have no Case here, so asking for them, or for a value
            ' outside the enum, returns Nothing; those two can be read through GetConnectionObject
            ' and the object's own GetInfo.
            Case Else
                objReturn = Nothing
        End Select

        GetInfo = objReturn

    End Function

    ''' <summary>
    ''' False when the collection is Nothing or has no items; the early exits return the Boolean
    ''' default False.
    ''' </summary>
    Private Function ConnectionEntriesPresent() As Boolean


        'checks if entries are in the collection

        Dim blnReturnValue As Boolean

        blnReturnValue = False

        If colConnectAsInfoList Is Nothing Then Exit Function

        If colConnectAsInfoList.Count = 0 Then

            Exit Function
        End If

        blnReturnValue = True
        ConnectionEntriesPresent = blnReturnValue

    End Function

    ''' <summary>
    ''' Clears the ByRef output first, so on any failure the caller gets Nothing and False. On
    ''' success the output refers to the stored instance itself, so SetInfo on it changes the
    ''' registered entry without UpdateConnectionInfo.
    ''' </summary>
    Public Function GetConnectionObject(ByRef strConnectionID As String, ByRef ReferenceToConnectionObject As ConnectAsInfo) As Boolean
        On Error Resume Next

        ReferenceToConnectionObject = Nothing

        Dim blnGoodReturn As Boolean
        blnGoodReturn = False

        If Len(Trim(strConnectionID)) = 0 Then Exit Function

        If Not ConnectionEntriesPresent() Then Exit Function


        Dim objConnectAsInfo As ConnectAsInfo

        Err.Clear()
        objConnectAsInfo = colConnectAsInfoList.Item(LCase(strConnectionID))


        If Not objConnectAsInfo Is Nothing Then

            ReferenceToConnectionObject = objConnectAsInfo
            blnGoodReturn = True

        End If

        Err.Clear()
        GetConnectionObject = blnGoodReturn

    End Function


    ''' <summary>
    ''' Public, and without the blank-ID and empty-collection checks of GetInfo; any failed lookup
    ''' yields ConMGRConnectionStatusUnknown (-1), distinct from NotConnected (0).
    ''' </summary>
    Public Function GetConnectionStatus(ByRef strConnectionID As String) As Object
        'returns a ConMGRConnectionStatusEnum
        On Error Resume Next

        Dim objConnectAsInfo As ConnectAsInfo
        Dim varStatus As Object
        varStatus = ConMGRConnectionStatusEnum.ConMGRConnectionStatusUnknown
        Err.Clear()
        objConnectAsInfo = colConnectAsInfoList.Item(LCase(strConnectionID))
        If Err.Number = 0 Then
            varStatus = objConnectAsInfo.GetInfo(ConnectionManager.ConMGRPropertyEnum.ConMgrPropertyConnectionStatus)
        End If

        Err.Clear()
        GetConnectionStatus = varStatus
    End Function

    ''' <summary>
    ''' Goes through ConnectAsInfo.GetInfo, which clears the stored error after reading it, so
    ''' repeated calls for the same ID return 0 after the first.
    ''' </summary>
    Private Function GetLastConnectionError(ByRef strConnectionID As String) As Object

        On Error Resume Next
        Dim objConnectAsInfo As ConnectAsInfo

        Dim varErrorNum As Object 'Integer
        varErrorNum = 0


        Err.Clear()
        objConnectAsInfo = colConnectAsInfoList.Item(LCase(strConnectionID))
        If Err.Number = 0 Then
            varErrorNum = objConnectAsInfo.GetInfo(ConnectionManager.ConMGRPropertyEnum.ConMgrPropertyLastConnectionError)
        End If

        Err.Clear()
        GetLastConnectionError = varErrorNum


    End Function

    ''' <summary>
    ''' Same read-once effect as the error number: the description is cleared in the stored object
    ''' once it is returned.
    ''' </summary>
    Private Function GetLastConnectionErrorDesc(ByRef strConnectionID As String) As Object

        On Error Resume Next
        Dim objConnectAsInfo As ConnectAsInfo

        Dim varErrorDesc As Object 'String
        varErrorDesc = vbNullString


        Err.Clear()
        objConnectAsInfo = colConnectAsInfoList.Item(LCase(strConnectionID))
        If Err.Number = 0 Then
            varErrorDesc = objConnectAsInfo.GetInfo(ConnectionManager.ConMGRPropertyEnum.ConMgrPropertyLastConnectionErrorDesc)
        End If

        Err.Clear()
        GetLastConnectionErrorDesc = varErrorDesc

    End Function
End Class
