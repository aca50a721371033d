''' <summary>
''' Keeps imported entries as HostInfo objects in a Collection keyed by IP address or by lower-case
''' "domain\host", and keeps counts of all entries and of entries added with a nonzero error number.
''' </summary>
Friend Class HostInfoManager
    
    '=========================================================================
    '
    ' Class: HostInfoManager
    '
    '   Date:   August 1997
    '
    ' Comments: It contains a function called AddIPAddress() which checks if
    '           the entry that we want to add already exists or not.  If it
    '           doesn't exist, then it will be added.
    '
    '           This method is to ensure that we won't have duplicate entries.
    '
    ' Revisions:
    ' 20 Jan 1999 Converted to VB6
	'=========================================================================
	
	Private mcolHostInfo As Collection
	''' <summary>
	''' Key of the open enumeration. Zero means none is open, and GetNextHostInfoItem then returns
	''' Nothing.
	''' </summary>
	Private miHostInfoHandleEncryptionKey As Short
	Private mlngErrorItemsCount As Integer '* This variable is set even when there is a
	'host info conflict.
	Private mlngTotalItemsCount As Integer '* This variable is set only if a new host
	'info is added.

    Public Function GetValidEntriesCount() As Integer
        ' Example: 10 entries added, 3 of them with an error, gives 7. SetInfo lowers the error
        ' count by one when it clears the error of an entry that had one.
        GetValidEntriesCount = mlngTotalItemsCount - mlngErrorItemsCount

    End Function
	
	
	Public ReadOnly Property ErrorItemsCount() As Integer
		Get
			ErrorItemsCount = mlngErrorItemsCount
		End Get
	End Property
	
	
	Public ReadOnly Property TotalItemsCount() As Integer
		Get
			TotalItemsCount = mlngTotalItemsCount
		End Get
	End Property
	
	'================= Start of Class HostInfoManager Methods ================
	'* For IP Address Scan
	Public Function AddIPAddress(ByVal strIPaddress As String, ByVal strDomainName As String, ByVal strHostName As String, ByVal lngErrorNumber As Integer, ByVal strErrorMessage As String) As Boolean
		' Item() raises an error for a missing key, and this method uses that error to detect a
		' new entry. Any other error is swallowed too. The method returns False when the
		' collection is Nothing.
		On Error Resume Next
		
		Dim objHostInfo As HostInfo
		Dim strObjectKey As String

        If Not mcolHostInfo Is Nothing Then
            ' Only a Nothing IP address falls back to the domain\host key. Any other string, even
            ' an empty one, is used as the key as given.
            If Not (IsNothing(strIPaddress)) Then
                strObjectKey = strIPaddress
            Else
                ' Example: "CORP" and "Pc01" give "corp\pc01". This matches AddHost, so the same
                ' computer added either way counts as a duplicate.
                strObjectKey = LCase(strDomainName & "\" & strHostName)
            End If

            '* Check if key already exists
            Err.Clear()
            objHostInfo = mcolHostInfo.Item(strObjectKey)

            If Err.Number <> 0 Then
                '* Then the entry does not exist.

                '* Add IP Address
                objHostInfo = New HostInfo
                objHostInfo.IPAddress = strIPaddress
                objHostInfo.DomainName = strDomainName
                objHostInfo.HostName = strHostName

                '* Check if error code is valid.
                If lngErrorNumber <> 0 Then
                    objHostInfo.ErrorNumber = lngErrorNumber
                    mlngErrorItemsCount = mlngErrorItemsCount + 1
                End If

                '* Add error message
                If Not IsNothing(strErrorMessage) Then
                    ' Removes CR/LF pairs so the message fits on one list view row. A lone CR or
                    ' LF stays.
                    strErrorMessage = Replace(strErrorMessage, Chr(13) & Chr(10), vbNullString)
                    objHostInfo.ErrorMessage = strErrorMessage
                End If

                mcolHostInfo.Add(objHostInfo, strObjectKey)
                AddIPAddress = True
                mlngTotalItemsCount = mlngTotalItemsCount + 1

            Else
                '* Otherwise, the entry already exists.
                AddIPAddress = False
            End If

        End If

		' Clears the error state so a failed lookup does not reach the caller.
		Err.Clear()
	End Function
	
	''' <summary>
	''' Updates an existing entry by key and returns False if the key is absent. The total count and
	''' the IP address are not changed, and the message is stored as given, without removing CR/LF.
	''' </summary>
	Public Function SetInfo(ByVal strObjectKey As String, ByVal strDomainName As String, ByVal strHostName As String, ByVal lngErrorNumber As Integer, ByVal strErrorMessage As String) As Boolean
		On Error Resume Next
		
		Dim objHostInfo As HostInfo
		
		If Not mcolHostInfo Is Nothing Then
			If Not IsNothing(Trim(strObjectKey)) Then
				'* Check if key already exists
				Err.Clear()
				objHostInfo = mcolHostInfo.Item(strObjectKey)
				
				If Err.Number = 0 Then
					objHostInfo.DomainName = strDomainName
					objHostInfo.HostName = strHostName
					
					' Only a change from error to no error changes the count.
					If (lngErrorNumber = 0) And (objHostInfo.ErrorNumber <> 0) Then
						'* Then the Error code indicates that the domain was resolved
						'* successfully.
						mlngErrorItemsCount = mlngErrorItemsCount - 1
					End If
					objHostInfo.ErrorNumber = lngErrorNumber
					objHostInfo.ErrorMessage = strErrorMessage
					
					SetInfo = True
				Else
					SetInfo = False
				End If
			End If
		End If
		
		Err.Clear()
	End Function
	
	'* For Computer List
	Public Function AddHost(ByVal strDomainName As String, ByVal strHostName As String, ByVal lngErrorNumber As Integer, ByVal strErrorMessage As String) As Boolean
		On Error Resume Next
		
		Dim objHostInfo As HostInfo
		Dim strObjectKey As String
		
		If Not mcolHostInfo Is Nothing Then
			strObjectKey = LCase(strDomainName & "\" & strHostName)

            '* Check if key already exists
            Err.Clear()
            objHostInfo = mcolHostInfo.Item(strObjectKey)

            If Err.Number <> 0 Then
                '* Then the entry does not exist.

                '* Add Host
                objHostInfo = New HostInfo
                objHostInfo.DomainName = UCase(strDomainName)
                objHostInfo.HostName = UCase(strHostName)

                '* Check if error code is valid.
                If lngErrorNumber <> 0 Then
                    objHostInfo.ErrorNumber = lngErrorNumber
                    mlngErrorItemsCount = mlngErrorItemsCount + 1
                End If

                '* Add error message
                If Not IsNothing(strErrorMessage) Then
                    strErrorMessage = Replace(strErrorMessage, Chr(13) & Chr(10), vbNullString)
                    objHostInfo.ErrorMessage = strErrorMessage
                End If

                mcolHostInfo.Add(objHostInfo, strObjectKey)
                AddHost = True
                mlngTotalItemsCount = mlngTotalItemsCount + 1
            Else
                '* Otherwise, the entry already exists.
                AddHost = False
            End If
		End If
		
		Err.Clear()
	End Function
	
	
	''' <summary>
	''' Removes item 1 until the collection is empty, then resets both counts.
	''' </summary>
	Public Sub RemoveAll()
        If Not mcolHostInfo Is Nothing Then
ContinueRemoving: 
            If mcolHostInfo.Count > 0 Then
                mcolHostInfo.Remove(1)
                GoTo ContinueRemoving
            End If

            mlngTotalItemsCount = 0
            mlngErrorItemsCount = 0
        End If
    End Sub
	
	
	''' <summary>
	''' Returns False with handle -1 when there is nothing to list. On success the handle equals the
	''' key, which decodes to index 0, so the first GetNextHostInfoItem call returns item 1.
	''' </summary>
	Public Function OpenHostInfoEnum(ByRef iHandle As Short) As Boolean
		iHandle = INVALID_HOSTINFO_HANDLE_VALUE
		OpenHostInfoEnum = False
		
		If Not mcolHostInfo Is Nothing Then
			If mcolHostInfo.Count > 0 Then
				' Month is at least 1, so the key is always at least 1 and passes the "> 0" test.
				' Example: March at 14:05:30 gives 3+14+5+30 = 52. The largest value is 153.
				miHostInfoHandleEncryptionKey = GetHandleEncryptionKey()
				iHandle = miHostInfoHandleEncryptionKey
				OpenHostInfoEnum = True
			End If
		End If
	End Function
	
	
	''' <summary>
	''' Decodes the last index from the handle and returns a copy of the next item. After the last
	''' item it sets the handle to -1, closes the key and returns Nothing, so callers must test the
	''' handle before using the result.
	''' </summary>
	Public Function GetNextHostInfoItem(ByRef iHandle As Short) As HostInfo
		Dim lngIndex As Integer
		Dim bolResult As Boolean
		Dim objHostInfo As HostInfo
		
		GetNextHostInfoItem = Nothing
		bolResult = False
		
		If Not mcolHostInfo Is Nothing Then
			If mcolHostInfo.Count > 0 Then
				If (iHandle <> INVALID_HOSTINFO_HANDLE_VALUE) And (miHostInfoHandleEncryptionKey > 0) Then
					lngIndex = DecryptHandle(iHandle, miHostInfoHandleEncryptionKey)
					lngIndex = lngIndex + 1
					
					If (lngIndex >= 1) And (lngIndex <= mcolHostInfo.Count) Then
						objHostInfo = mcolHostInfo.Item(lngIndex)
						' Passing the function name ByRef assigns the return value.
						CopyHostInfo(GetNextHostInfoItem, objHostInfo)
						bolResult = True
						' Example: key 52 and index 3 give handle 55. Index plus key must fit in a
						' Short.
						iHandle = EncryptHandle(lngIndex, miHostInfoHandleEncryptionKey)
					Else
						iHandle = INVALID_HOSTINFO_HANDLE_VALUE
						miHostInfoHandleEncryptionKey = 0
					End If
				End If
			End If
		End If
	End Function
	
	''' <summary>
	''' Leaves the destination unchanged when the source is Nothing.
	''' </summary>
	Private Sub CopyHostInfo(ByRef objDestItem As HostInfo, ByRef objSrcItem As HostInfo)
		If Not objSrcItem Is Nothing Then
			objDestItem = New HostInfo
			objDestItem.DomainName = objSrcItem.DomainName
			objDestItem.HostName = objSrcItem.HostName
            objDestItem.IPAddress = objSrcItem.IPAddress
			objDestItem.ErrorNumber = objSrcItem.ErrorNumber
			objDestItem.ErrorMessage = objSrcItem.ErrorMessage
		End If
	End Sub
	
	Private Function GetHandleEncryptionKey() As Short
		'* Return an encryption based on current date and time.
		GetHandleEncryptionKey = Month(Now) + Hour(Now) + Minute(Now) + Second(Now)
	End Function
	
	Private Function EncryptHandle(ByVal lngValue As Integer, ByVal iKey As Short) As Short
		EncryptHandle = lngValue + iKey
	End Function
	
	Private Function DecryptHandle(ByVal iValue As Short, ByVal iKey As Short) As Short
		DecryptHandle = iValue - iKey
	End Function
	
	Private Sub Class_Initialize_Renamed()
		mcolHostInfo = New Collection
		mlngErrorItemsCount = 0
		mlngTotalItemsCount = 0
	End Sub
	Public Sub New()
		MyBase.New()
		Class_Initialize_Renamed()
	End Sub
	Private Sub Class_Terminate_Renamed()
		mcolHostInfo = Nothing
	End Sub
	Protected Overrides Sub Finalize()
		Class_Terminate_Renamed()
		MyBase.Finalize()
	End Sub
End Class
