Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Partial Module mFunctions
#Region "mFunctions Module Level Variables"
	
#End Region
#Region "mFunctions Events"
#End Region
#Region "mFunctions Enumerations"
#End Region
	''' <summary>
	''' Returns True only when the WMI open succeeds or credentials typed into the prompt are stored
	''' under a non-empty key. The prompt is shown only when lngWndHandle is non-zero, the open
	''' failed with error info set, objConnMGR exists and the domain's status is NotConnected.
	''' blnCanPingHost is ByRef and is overwritten with the ping result.
	''' </summary>
	Public Function ConnectToComputer(ByRef objConnMGR As Object, ByVal strDomainName As String, ByVal strHostName As String, ByVal strWMINameSpace As String, ByVal strUserName As String, ByVal strPassword As String, ByRef objBindedObjectReference As Object, ByRef blnCanPingHost As Boolean, ByVal lngWndHandle As Integer, ByRef ConnectionStatusValue As mVariables.ConMGRConnectionStatusEnum, ByRef blnConnectionObjectAdded As Boolean, ByRef varErrorInfo As Object) As Boolean
		'''***************************************************************************
		''' Name   : Connect To Computer
		''' Input  : objConnMGR
		'''          strDomainName
		'''          strHostName
		'''          strWMINameSpace
		''' Output : Nothing
		''' Rev   : Added (2/99)
		'''***************************************************************************
		On Error GoTo ExceptionHandler
		
		' Initialize local variables.
		Dim objConnectAsInfoRef As Object = Nothing
		Dim blnSuccess As Boolean = False
		Dim lngConnectionErr As Integer = 0
		' Starts non-zero so that a passing ping alone does not open the connection. The open runs
		' only when the ping was skipped or failed, or when lngPingErr reads 0 afterwards.
		' Otherwise this value is returned in varErrorInfo(0).
		Dim lngPingErr As Integer = -1
		' Seeded from the caller's value, so when no stored object exists for the domain the
		' caller's status decides whether the prompt is shown.
		Dim ConnectionStatus As mVariables.ConMGRConnectionStatusEnum = ConnectionStatusValue
		Dim strConnectAsUserName As String
		Dim strConnectAsPassword As String
		
		' We strart of with false.
		blnConnectionObjectAdded = False
		
		' Check if we can ping the computer.
		If blnCanPingHost Then
			' Ok we can ping. Do so exactly once.
			blnCanPingHost = IsHostAvailable(strHostName, lngPingErr, varErrorInfo)
			
			' Check the result.
			If Not blnCanPingHost Then
				' Ping fail... Just write to the log file.
				If Not IsNothing(varErrorInfo) Then
					' Write to log file.
					WriteToLog(varErrorInfo(0), varErrorInfo(1) & " - pinged " & strHostName, MODULE_NAME, "ConnectToComputer")
					
					' Clear out the array to be used right or wrong here forward.
					varErrorInfo = Nothing
				End If
			Else
				' Ping succeeded... Do nothing.
			End If
		End If
		
		' Check if we can ping the computer.
		If Not (blnCanPingHost) Or lngPingErr = 0 Then
			' Open the wmi object (with error notification)
			blnSuccess = WMIOpenObjectEx(strHostName, strWMINameSpace, strUserName, strPassword, objBindedObjectReference, varErrorInfo)
			
			' Check of no windows handle.  If no windows handle, then don't raise any errors.
			If Not (lngWndHandle = 0) Then
				' Check the result of the connection.
				If Not (blnSuccess) Then
					' Here we are understanding that the way that we opened this connection
					' without using a credentials object will bomb with this error.
					If Not IsNothing(varErrorInfo) Then
						' 0 = Remote RPC failed: generic error: Possibly a DCOM - Firewall issue.
						'     Can also be that TCP/IP is not enabled but named pipes is.
						' 1 = Access is denied - User id and password must be passed.
						If varErrorInfo(0) = -2147024896 Or varErrorInfo(0) = -2147217405 Or varErrorInfo(0) = -2147024891 Or varErrorInfo(0) = -2147023174 Then
							' Before you set this you need to check if this domain object
							' is all ready created.
							If Not (objConnMGR Is Nothing) Then
								' Check if the object is.
								If objConnMGR.GetConnectionObject(strDomainName, objConnectAsInfoRef) Then
									' Get to know what we brought back.
									ConnectionStatus = objConnectAsInfoRef.GetInfo(mVariables.ConMGRPropertyEnum.ConMGRPropertyConnectionStatus)
									
									' We got something here.
									strConnectAsUserName = objConnectAsInfoRef.GetInfo(mVariables.ConMGRPropertyEnum.ConMGRPropertyUserName)
									strConnectAsPassword = objConnectAsInfoRef.GetInfo(mVariables.ConMGRPropertyEnum.ConMGRPropertyPassword)
									
									' Clear out the local reference.
									objConnectAsInfoRef = Nothing
								End If
								
								' Check it.
								If ConnectionStatus = mVariables.ConMGRConnectionStatusEnum.ConMGRConnectionStatusNotConnected Then
									' Create a new local ConnectAsInfo Object.
									objConnectAsInfoRef = New FenleVex.ConnectAsInfo
									
									' Set up the objConnectAsInfoRef Object.
									Call objConnectAsInfoRef.SetInfo(mVariables.ConMGRPropertyEnum.ConMGRPropertyDomainName, strDomainName)
									Call objConnectAsInfoRef.SetInfo(mVariables.ConMGRPropertyEnum.ConMGRPropertyHostName, strHostName)
									
									' Show the form frmConnectAs (Modal).
									Dim frmConnectAs As New frmConnectAs
									' The form gets this same object, and the credentials and
									' LoginCanceled flag are read back from it after the dialog
									' closes.
									frmConnectAs.ConnectAsInfoObject = objConnectAsInfoRef
									' Modal with no owner, so this blocks until the user closes
									' the prompt.
									frmConnectAs.ShowDialog()
									frmConnectAs.Dispose()
									
									' Check if the login was canceled
									If objConnectAsInfoRef.GetInfo(mVariables.ConMGRPropertyEnum.ConMGRPropertyLoginCanceled) = False Then
										' Get the User Name/Password from objConnectAsInfoRef.
										strConnectAsUserName = objConnectAsInfoRef.GetInfo(mVariables.ConMGRPropertyEnum.ConMGRPropertyUserName)
										strConnectAsPassword = objConnectAsInfoRef.GetInfo(mVariables.ConMGRPropertyEnum.ConMGRPropertyPassword)
										
										' Add the user context information to connection manager object.
										Dim strKey As String = AddUserContextInfoOfDomainToConnMGR(objConnMGR, strDomainName, strHostName, strConnectAsUserName, strConnectAsPassword, mVariables.ConMGRConnectionStatusEnum.ConMGRConnectionStatusConnected)
										
										' An empty key leaves the return False,
										' blnConnectionObjectAdded False and ConnectionStatusValue
										' unchanged.
										If Not ISEmpty(strKey) Then
											' Set the return value.
											blnConnectionObjectAdded = True
											
											' Set the ConnectionStatusValue as connected (connection succeeded).
											ConnectionStatusValue = mVariables.ConMGRConnectionStatusEnum.ConMGRConnectionStatusConnected
											
											' Set function's return value as True.
											blnSuccess = True
										End If
									Else
										' Get the connection error from the objConnectAsInfoRef.
										lngConnectionErr = objConnectAsInfoRef.GetInfo(mVariables.ConMGRPropertyEnum.ConMgrPropertyLastConnectionError)
										
										' Check the error value from the objConnectAsInfoRef.
										If lngConnectionErr <> 0 Then
											' Only this error keeps the description from the info
											' object and reports NotConnected. Every other
											' non-zero error is reported as a user cancel.
											If lngConnectionErr = -2147221164 Then
												' Set the ConnectionStatusValue as not connected.
												ConnectionStatusValue = mVariables.ConMGRConnectionStatusEnum.ConMGRConnectionStatusNotConnected
												
												' Set the return value of the varErrorInfo;
												varErrorInfo = New Object(1) {}
												' varErrorInfo is always a two-element array: (0)
												' the number and (1) the description. The log calls
												' above index it the same way.
												varErrorInfo(0) = lngConnectionErr
												varErrorInfo(1) = objConnectAsInfoRef.GetInfo(mVariables.ConMGRPropertyEnum.ConMgrPropertyLastConnectionErrorDesc)
											Else
												' Set the ConnectionStatusValue as cancelled.
												ConnectionStatusValue = mVariables.ConMGRConnectionStatusEnum.ConMGRConnectionStatusCancelled
												
												' Set the return value of the varErrorInfo;
												varErrorInfo = New Object(1) {}
												' 1223 is always paired with the cancel message,
												' whether or not an error was recorded.
												varErrorInfo(0) = 1223S
												varErrorInfo(1) = "The operation was canceled by the user."
											End If
										Else
											' Set the ConnectionStatusValue as cancelled.
											ConnectionStatusValue = mVariables.ConMGRConnectionStatusEnum.ConMGRConnectionStatusCancelled
											
											' Set the return value of the varErrorInfo;
											varErrorInfo = New Object(1) {}
											varErrorInfo(0) = 1223S
											varErrorInfo(1) = "The operation was canceled by the user."
										End If
									End If
								End If
							End If
						End If
					End If
				End If
			End If
		Else
			' Set the  function's return value to False.
			blnSuccess = False
			
			' Set the varErrorInfo return value.
			varErrorInfo = New Object(1) {}
			' Reached when the ping passed but lngPingErr is not 0. The open is not attempted at
			' all.
			varErrorInfo(0) = lngPingErr
			varErrorInfo(1) = "Unable to Bind to computer"
		End If
		
' Both the normal path and the error handler end here, so the return is whatever blnSuccess held
' when execution stopped. ByRef outputs set before an error are kept.
ExceptionHandling: 
		
		' Set the local object reference to null
		objConnectAsInfoRef = Nothing
		
		' Set the function's return value.
		ConnectToComputer = blnSuccess
		
		' Stops the normal path from falling into the handler below.
		Exit Function
		
ExceptionHandler: 
		
		' Any runtime error is logged and swallowed. The caller sees only a False return, not the
		' error.
		WriteToLog(Err.Number, Err.Description, MODULE_NAME, "ConnectToComputer")
		Resume ExceptionHandling
		
	End Function
	
	''' <summary>
	''' Same flow as ConnectToComputer, with two differences. The prompt is owned by currentowner,
	''' and a stored status of Connected sets blnConnectionObjectAdded to True while the return
	''' stays False.
	''' </summary>
	Public Function ConnectToComputer_WMIRegistry(ByRef objConnMGR As Object, ByVal strDomainName As String, ByVal strHostName As String, ByVal strWMINameSpace As String, ByVal strUserName As String, ByVal strPassword As String, ByRef objBindedObjectReference As Object, ByRef blnCanPingHost As Boolean, ByVal lngWndHandle As Integer, ByRef ConnectionStatusValue As mVariables.ConMGRConnectionStatusEnum, ByRef blnConnectionObjectAdded As Boolean, ByRef varErrorInfo As Object, Optional ByVal currentowner As System.Windows.Forms.Form = Nothing) As Boolean
		'''***************************************************************************
		''' Name   : Connect To Computer - WMI Registry Provider
		''' Input  : objConnMGR
		'''          strDomainName
		'''          strHostName
		'''          strUserName
		'''          strPassword
		'''          blnCanPingHost
		'''          objBindedObjectReference
		'''          lngWndHandle
		'''          ConnectionStatusValue
		'''          blnConnectionObjectAdded
		'''          varErrorInfo
		''' Output : Nothing
		''' Rev   : Added (2/99)
		''' Rev   : Added function Connection Names
		'''***************************************************************************
		On Error GoTo ExceptionHandler
		
		' initialize locals
		Dim objConnectAsInfoRef As Object = Nothing
		Dim blnSuccess As Boolean = False
		Dim lngConnectionErr As Integer = 0
		' Starts non-zero so that a passing ping alone does not open the connection. The open
		' needs lngPingErr to read 0 afterwards, or the ping must be skipped or fail.
		Dim lngPingErr As Integer = -1
		' Seeded from the caller's value, so when no stored object exists for the domain the
		' caller's status picks between the prompt and the Connected branch.
		Dim ConnectionStatus As mVariables.ConMGRConnectionStatusEnum = ConnectionStatusValue
		Dim strConnectAsUserName As String
		Dim strConnectAsPassword As String
		
		' We start out with nothing.
		blnConnectionObjectAdded = False
		
		' Check if we can ping the computer.
		If blnCanPingHost Then
			' Ok we can ping. Do so exactly once.
			blnCanPingHost = IsHostAvailable(strHostName, lngPingErr, varErrorInfo)
		
			' Check the result.
			If Not blnCanPingHost Then
				' Ping fail... Just write to the log file.
				If Not IsNothing(varErrorInfo) Then
					' Write to log file.
					WriteToLog(varErrorInfo(0), varErrorInfo(1) & " - pinged " & strHostName, MODULE_NAME, "ConnectToComputer")

					' Clear out the array to be used right or wrong here forward.
					varErrorInfo = Nothing
				End If
			Else
				' Ping succeeded... Do nothing.
			End If
		End If
		
		' Check if we can ping the computer.
		If Not (blnCanPingHost) Or (lngPingErr = 0) Then
			' Open the wmi object (with error notification)
			blnSuccess = WMIOpenObjectEx(strHostName, strWMINameSpace, strUserName, strPassword, objBindedObjectReference, varErrorInfo)
			
			' Check of no windows handle.  If no windows handle, then don't raise any errors.
			If Not (lngWndHandle = 0) Then
				
				' Check the result of the connection.
				If Not (blnSuccess) Then
					
					' Here we are understanding that the way that we opened this connection
					' without using a credentials object will bomb with this error.
					If Not IsNothing(varErrorInfo) Then
						' 0 = Remote RPC failed: generic error: Possibly a DCOM - Firewall issue.
						'     Can also be that TCP/IP is not enabled but named pipes is.
						' 1 = Access is denied - User id and password must be passed.
						If (varErrorInfo(0) = -2147024896) Or (varErrorInfo(0) = -2147217405) Or (varErrorInfo(0) = -2147024891) Or (varErrorInfo(0) = -2147023174) Then

							' Before you set this you need to check if this domain object
							' is all ready created.
							If Not (objConnMGR Is Nothing) Then
								' Check if the object is.
								If objConnMGR.GetConnectionObject(strDomainName, objConnectAsInfoRef) Then
									' Get to know what we brought back.
									ConnectionStatus = objConnectAsInfoRef.GetInfo(mVariables.ConMGRPropertyEnum.ConMGRPropertyConnectionStatus)

									' We got something here.
									strConnectAsUserName = objConnectAsInfoRef.GetInfo(mVariables.ConMGRPropertyEnum.ConMGRPropertyUserName)
									strConnectAsPassword = objConnectAsInfoRef.GetInfo(mVariables.ConMGRPropertyEnum.ConMGRPropertyPassword)

									' Clear out the local reference.
									objConnectAsInfoRef = Nothing
								End If

								' Check connection status.
								If ConnectionStatus = mVariables.ConMGRConnectionStatusEnum.ConMGRConnectionStatusNotConnected Then
									' Create a new local ConnectAsInfo Object.
									objConnectAsInfoRef = New FenleVex.ConnectAsInfo

									' Set up the objConnectAsInfoRef Object.
									Call objConnectAsInfoRef.SetInfo(mVariables.ConMGRPropertyEnum.ConMGRPropertyDomainName, strDomainName)
									Call objConnectAsInfoRef.SetInfo(mVariables.ConMGRPropertyEnum.ConMGRPropertyHostName, strHostName)

									' Show the form frmConnectAs (Modal).
									Dim frmConnectAs As New frmConnectAs
									frmConnectAs.ConnectAsInfoObject = objConnectAsInfoRef
									' Owned by currentowner when one is given. With Nothing,
									' ShowDialog picks the owner.
									frmConnectAs.ShowDialog(currentowner)
									frmConnectAs.Dispose()

									' Check if the login was canceled
									If objConnectAsInfoRef.GetInfo(mVariables.ConMGRPropertyEnum.ConMGRPropertyLoginCanceled) = False Then
										' Get the User Name/Password from objConnectAsInfoRef.
										strConnectAsUserName = objConnectAsInfoRef.GetInfo(mVariables.ConMGRPropertyEnum.ConMGRPropertyUserName)
										strConnectAsPassword = objConnectAsInfoRef.GetInfo(mVariables.ConMGRPropertyEnum.ConMGRPropertyPassword)
										
										' Add the user context information to connection manager object.
										Dim strKey As String = AddUserContextInfoOfDomainToConnMGR(objConnMGR, strDomainName, strHostName, strConnectAsUserName, strConnectAsPassword, mVariables.ConMGRConnectionStatusEnum.ConMGRConnectionStatusConnected)
										
										' An empty key leaves the return False,
										' blnConnectionObjectAdded False and ConnectionStatusValue
										' unchanged.
										If Not ISEmpty(strKey) Then
											' Set the return value.
											blnConnectionObjectAdded = True
											
											' Set the ConnectionStatusValue as connected (connection succeeded).
											ConnectionStatusValue = mVariables.ConMGRConnectionStatusEnum.ConMGRConnectionStatusConnected
											
											' Set function's return value as True.
											blnSuccess = True
										End If
									Else
										' Get the connection error from the objConnectAsInfoRef.
										lngConnectionErr = objConnectAsInfoRef.GetInfo(mVariables.ConMGRPropertyEnum.ConMgrPropertyLastConnectionError)
										
										' Check the error value from the objConnectAsInfoRef.
										If lngConnectionErr <> 0 Then
											' Only this error keeps the description from the info
											' object and reports NotConnected. Every other
											' non-zero error is reported as a user cancel.
											If (lngConnectionErr = -2147221164) Then
												' Set the ConnectionStatusValue as not connected.
												ConnectionStatusValue = mVariables.ConMGRConnectionStatusEnum.ConMGRConnectionStatusNotConnected
												
												' Set the return value of the varErrorInfo;
												varErrorInfo = New Object(1) {}
												' varErrorInfo is always a two-element array: (0)
												' the number and (1) the description.
												varErrorInfo(0) = lngConnectionErr
												varErrorInfo(1) = objConnectAsInfoRef.GetInfo(mVariables.ConMGRPropertyEnum.ConMgrPropertyLastConnectionErrorDesc)
											Else
												' Set the ConnectionStatusValue as cancelled.
												ConnectionStatusValue = mVariables.ConMGRConnectionStatusEnum.ConMGRConnectionStatusCancelled
												
												' Set the return value of the varErrorInfo;
												varErrorInfo = New Object(1) {}
												varErrorInfo(0) = 1223S
												varErrorInfo(1) = "The operation was canceled by the user."
											End If
										Else
											' Set the ConnectionStatusValue as cancelled.
											ConnectionStatusValue = mVariables.ConMGRConnectionStatusEnum.ConMGRConnectionStatusCancelled
											
											' Set the return value of the varErrorInfo;
											varErrorInfo = New Object(1) {}
											varErrorInfo(0) = 1223S
											varErrorInfo(1) = "The operation was canceled by the user."
										End If
									End If
								Else
									' If the status is connected
									If (ConnectionStatus = mVariables.ConMGRConnectionStatusEnum.ConMGRConnectionStatusConnected) Then
										' add the connected to the conmgr class objects connection collection
										' so when the user disconnects the user it will close the connection
										blnConnectionObjectAdded = True
									End If

								End If
							End If
						End If
					End If
				End If
			End If
		Else
			' Set the  function's return value to False.
			blnSuccess = False
			
			' Set the varErrorInfo return value.
			varErrorInfo = New Object(1) {}
			' Reached when the ping passed but lngPingErr is not 0. The open is not attempted at
			' all.
			varErrorInfo(0) = lngPingErr
			varErrorInfo(1) = "Unable to Bind to computer"
		End If
		
' Both the normal path and the error handler end here, so the return is whatever blnSuccess held
' when execution stopped.
ExceptionHandling: 
		
		' Set the local object reference to null
		objConnectAsInfoRef = Nothing
		
		' Set the function's return value.
		ConnectToComputer_WMIRegistry = blnSuccess
		
		' Stops the normal path from falling into the handler below.
		Exit Function
		
ExceptionHandler: 
		
		' Any runtime error is logged and swallowed. The caller sees only a False return.
		WriteToLog(Err.Number, Err.Description, MODULE_NAME, "ConnectToComputer")
		Resume ExceptionHandling
		
	End Function


End Module
