' Collects account and share listings from one host and writes them as rows into a report
' database, with a progress dialog showing the work. CollectData or CollectDataEX store the host,
' tab and database names and show a dialog that is given this object as its collector.
' PrepareReport then picks listings by tab name and IsDc, runs them, and records a completion
' status. Each listing binds to the host through the WinNT provider, a domain PrincipalContext or
' the Win32 share API, opens an empty recordset on the target table, appends rows, and closes the
' recordset before the connection. Credentials from ConnectAsUser and ConnectAsPassword are used
' only when both are non-empty, and the shared cancel flag is checked before each row in the
' account listings.
Option Strict Off
Option Explicit On


Imports System
Imports Microsoft.Win32
Imports SELLETOCommon.Utilities
Imports SELLETOCommon.mGlob
Imports SELLETOCommon.ADConnectionManager
Imports System.DirectoryServices
Imports System.DirectoryServices.AccountManagement
Imports Microsoft.VisualBasic.FileIO
Imports System.ComponentModel
Imports System.ServiceProcess
Imports System.Runtime.InteropServices
Imports SELLETOCommon
Imports SELLETOClient

Namespace IxtaVik
Public Class Enumerator : Inherits DataCollectionBase

	'Data reports
	Private Const strModuleName As String = "EnumeratorDataCom"
	''' <summary>
	''' Chooses in PrepareReport between the domain listings (True) and the local WinNT listings
	''' (False); nothing else here reads it.
	''' </summary>
	Private _IsDc As Boolean
	Public Property IsDc As Boolean
		Get
			Return _IsDc
		End Get
		Set(value As Boolean)
			_IsDc = value
		End Set
	End Property
	''' <summary>
	''' Dialog that CollectData creates and that PrepareReport and the non-EX listings send titles,
	''' item text and cancel state to; no other member here assigns it, so those methods depend on
	''' CollectData having run.
	''' </summary>
	Private WithEvents objProcessingDlg As SELLETOClient.frmProcessingDlg
	''' <summary>
	''' Dialog created by CollectDataEX; nothing else in this class reads it after that.
	''' </summary>
	Private WithEvents objProcessingDlg1 As SELLETOClient.frmExProcessingDlg

    ''' <summary>
    ''' Progress record that EnumerateADUserAccountsEX fills through GetProcessInfo and passes, with
    ''' the worker below, to UpdateBackGroundWorker; the other listings report through
    ''' objProcessingDlg instead.
    ''' </summary>
    Dim mObjProcessDetail As ProcessDetailInfo
    Private mObjDataCollectionHelper As BackgroundWorker
    ''' <summary>
    ''' Stores the account name in mstrUserName; the listings pass it on only when ConnectAsPassword
    ''' has also been set to a non-empty value, otherwise they bind without explicit credentials.
    ''' </summary>
    Public WriteOnly Property ConnectAsUser() As String
        Set(ByVal Value As String)
            mstrUserName = Value
        End Set
    End Property

    Public WriteOnly Property ConnectAsPassword() As String
        Set(ByVal Value As String)
            mstrPassword = Value
        End Set
    End Property


    ''' <summary>
    ''' Entry point for the modal flow: stores the host, tab and database names that PrepareReport
    ''' and the listings read, then shows frmProcessingDlg with this object as its collector and
    ''' with cancel hidden and disabled. Any error raised in this method is logged under CollectData
    ''' rather than thrown.
    ''' </summary>
    Public Sub CollectData(ByVal ServerName As String, ByVal TabName As String, ByVal DatabaseName As String)
        On Error GoTo ErrHandler

        mstrReportDBName = DatabaseName
        mstrTabName = TabName
        mstrHostName = ServerName

        objProcessingDlg = New SELLETOClient.frmProcessingDlg
        Dim objProgressGUI As New SELLETOClient.DefaultGUI
        objProcessingDlg.ProgressDialog = objProgressGUI
        objProcessingDlg.DataCollectorObject = Me

        objProcessingDlg.ShowCancelButton(False)
        objProcessingDlg.CancelButtonEnabled = False

        ' ShowDialog blocks until the dialog closes; PrepareReport ends its work by calling
        ' CloseDialog on this same dialog.
        objProcessingDlg.ShowDialog()
        Exit Sub

ErrHandler:
        WriteToLog(Err.Number, Err.Description, strModuleName, "CollectData")
    End Sub
	''' <summary>
	''' Same setup as CollectData but with frmExProcessingDlg and a DefaultGUI1 whose progress bar
	''' and note label are hidden. It leaves objProcessingDlg untouched, so the dialog it shows does
	''' not receive the messages that PrepareReport and the non-EX listings send to
	''' objProcessingDlg.
	''' </summary>
	Public Sub CollectDataEX(ByVal ServerName As String, ByVal TabName As String, ByVal DatabaseName As String)
		On Error GoTo ErrHandler

		mstrReportDBName = DatabaseName
		mstrTabName = TabName
		mstrHostName = ServerName

		objProcessingDlg1 = New SELLETOClient.frmExProcessingDlg
		Dim objProgressGUI As New SELLETOClient.DefaultGUI1
		objProgressGUI.IncludeProgressBar = False
		objProgressGUI.lblNote.Visible = False
		objProcessingDlg1.ProgressDialog = objProgressGUI
		objProcessingDlg1.DataCollectorObject = Me

		objProcessingDlg1.ShowCancelButton(False)
		objProcessingDlg1.CancelButtonEnabled = False

		objProcessingDlg1.ShowDialog(False)
		Exit Sub

ErrHandler:
		WriteToLog(Err.Number, Err.Description, strModuleName, "CollectDataEX")
	End Sub
	''' <summary>
	''' Runs the listings chosen by mstrTabName, closes the dialog and writes the collection status
	''' for this host and tab. Errors jump to ErrHandler1, which logs them and resumes at
	''' ErrHandler; the normal path also falls through into ErrHandler, so both paths end by setting
	''' the wait cursor. A tab name matching neither case runs no listing but still closes the
	''' dialog and records a status.
	''' </summary>
	Public Sub PrepareReport()
		On Error GoTo ErrHandler1
		Dim strTimeStamp As String = String.Empty
		Dim strReportCollectionStatus As String

        ' Cancel stays disabled while nothing is being written; each listing enables it only after
        ' its recordset opens.
        objProcessingDlg.EnableCancelButton(False)
        objProcessingDlg.ShowCancelButton(False)
		objProcessingDlg.ShowProgressBar(False)
		objProcessingDlg.SetReportDescription("Preparing to Enumerate...")
		System.Windows.Forms.Cursor.Current = Cursors.Default

		' The user/group tab runs two listings in a row, users then groups, each opening and
		' closing its own connection; the cancel flag is not reset between them, so a cancel
		' during users also stops the group listing at its first item.
		Select Case mstrTabName
			Case "Enumeration-UserGroups"
				If Not IsDc Then
					Call EnumerateLocalUserAccounts()
					Call EnumerateLocalGroupAccounts()
				Else
					Call EnumerateADUserAccounts()
					Call EnumerateADGroupAccounts()
				End If
			Case "Enumeration-Shares"
				Call EnumerateShares()
        End Select

        objProcessingDlg.CloseDialog()

		' A canceled run leaves mblnReportCollectionComplete as it was before this call; otherwise
		' it is set True.
		If Not mblnReportCollectionCanceled Then
			mblnReportCollectionComplete = True
		End If

		' Status is "D" when the complete flag is True and "C" otherwise; for example, a cancel on
		' a run whose flag was False beforehand records "C".
		strReportCollectionStatus = "D"
		If Not mblnReportCollectionComplete Then
			strReportCollectionStatus = "C"
		End If
		' Day and abbreviated month first, then a 12-hour clock with an AM/PM designator.
		strTimeStamp = Format(DateTime.Now, "dd MMM, yyyy, hh:mm:ss tt")
		' The host is passed with a leading double backslash, the same form written into each
		' row's ServerName column, e.g. host SRV1 gives \\SRV1.
		Call SetReportCollectionStatus(String.Empty, "\\" & mstrHostName, mstrReportID, mstrTabName, mstrReportDBName, strReportCollectionStatus, "Enumerator", TimeStamp, strTimeStamp)
ErrHandler:
		Cursor.Current = Cursors.WaitCursor
		Exit Sub

ErrHandler1:
		WriteToLog(Err.Number, Err.Description, strModuleName, "PrepareReport")
		Resume ErrHandler
	End Sub

	''' <summary>
	''' Lists local user accounts of mstrHostName through the ADSI WinNT provider and appends one
	''' row per user to the accounts table, with type "User" and a name resolved from the account's
	''' SID. Writing stops at the first item after the cancel flag is set, and rows already updated
	''' stay in the table. Any exception is logged with the host name, and whatever connection or
	''' recordset is still flagged open is closed.
	''' </summary>
	Public Sub EnumerateLocalUserAccounts()

        objProcessingDlg.ShowProgressBar(False)
        Dim oServer As DirectoryEntry = Nothing
        Dim lblnOpen As Boolean, adc As Object = Nothing, lrecOpen As Boolean, rs As Object = Nothing
        Dim oChildren As DirectoryEntries = Nothing
        Dim lstrsql As String = String.Empty

        Try
            objProcessingDlg.SetTitle("Enumerating Users ...")
            objProcessingDlg.SetReportDescription("Collecting user accounts in \\" & mstrHostName & "...")
            objProcessingDlg.SetReportItemDescription("Please Wait...")

            'Open Adsi connection
            If Not String.IsNullOrEmpty(mstrUserName) AndAlso Not String.IsNullOrEmpty(mstrPassword) Then
                oServer = New DirectoryEntry("WinNT://" & mstrHostName, mstrUserName, mstrPassword)
            Else
                oServer = New DirectoryEntry("WinNT://" & mstrHostName)
            End If

            'get child objects of type "user"
            oChildren = oServer.Children
            ' The schema filter limits enumeration to objects of class user, so other object
            ' classes under the computer object are skipped.
            oChildren.SchemaFilter.Add("user")
            If Not oChildren Is Nothing Then
                'open connections and recordsets
                If BackEndDatabase = ADConnectionManager.BackEndTypes.Access Then
                    ' The always-false WHERE clause returns no rows but yields a recordset with
                    ' the table's columns, so AddNew can append without loading existing data.
                    lstrsql = "Select * from [tblAllAccounts] where 1=2"
                    lblnOpen = OpenConnection(adc, mstrReportDBName)
                Else
                    ' The non-Access back end uses the same column layout in a table whose name is
                    ' GetSQLTablesName() followed by EnumerationtblAllAccounts.
                    lstrsql = "Select * from [" & GetSQLTablesName() & "EnumerationtblAllAccounts] where 1=2"
                    lblnOpen = OpenDBConnectionEx(adc, mstrReportDBName)
                End If

                If lblnOpen Then
                    If BackEndDatabase = ADConnectionManager.BackEndTypes.Access Then
                        ' Dynamic cursor, optimistic locking and a client-side cursor give an
                        ' Access recordset that accepts AddNew and Update.
                        lrecOpen = OpenRecordSet(rs, lstrsql, adc, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic, CursorLocationEnum.adUseClient)
                    Else
                        lrecOpen = OpenRecordsetEx(adc, rs, lstrsql)
                    End If
                    If lrecOpen Then
                        ' Cancel is enabled only now that the recordset is open and rows are about
                        ' to be written.
                        objProcessingDlg.EnableCancelButton(True)
                        For Each oChild As DirectoryEntry In oChildren
                            If mblnReportCollectionCanceled Then
                                Exit For
                            Else
                                'update Progress bar and description
                                objProcessingDlg.SetReportItemDescription("Processing : " & oChild.Name)

                                'add record
                                rs.AddNew()
                                'recod SID
                                Dim byteArray1 As Byte() = Nothing
                                Dim sidVal As Security.Principal.SecurityIdentifier = Nothing
                                Dim strUsertmp As String = Nothing
                                ' ObjectSid comes back as the binary SID; offset 0 tells
                                ' SecurityIdentifier that it starts at the first byte of the
                                ' array.
                                byteArray1 = CType(oChild.Properties("ObjectSid").Value, Byte())
                                sidVal = New System.Security.Principal.SecurityIdentifier(byteArray1, 0)
                                rs("ServerName") = "\\" & mstrHostName
                                rs("Account Type") = "User"

                                ' ConvertSIDToAccountName fills strUsertmp and returns True on
                                ' success; on False the ADSI object name is stored instead.
                                If Utilities.ConvertSIDToAccountName(sidVal, mstrHostName, strUsertmp) Then
                                    rs("Account Name") = strUsertmp
                                Else
                                    rs("Account Name") = oChild.Name
                                End If
                                ' Cleared after each row so a name from this account cannot carry
                                ' over into the next account's result variable.
                                strUsertmp = Nothing
                                rs.UpDate()
                            End If
                        Next
                    End If

                    ' The flag is cleared before closing so that, if closing throws, the Catch
                    ' does not try to close the same recordset a second time.
                    lrecOpen = False
                    If BackEndDatabase = ADConnectionManager.BackEndTypes.Access Then
                        CloseRecordset(rs, True)
                    Else
                        CloseRecordsetEx(rs)
                    End If
                End If

                ' Likewise cleared before the connection is closed, keeping the Catch from closing
                ' it again.
                lblnOpen = False
                If BackEndDatabase = ADConnectionManager.BackEndTypes.Access Then
                    CloseConnection(adc)
                Else
                    CloseDBConnectionEx(adc)
                End If
            End If

        Catch ex As Exception
            WriteToLog(Err.Number, mstrHostName & Space(3) & Err.Description, strModuleName, "EnumerateLocalUserAccounts")
            CloseOpenReportObjects(lrecOpen, rs, lblnOpen, adc)
        Finally
            If Not rs Is Nothing Then
                rs = Nothing
            End If
            If Not adc Is Nothing Then
                adc = Nothing
            End If
            oChildren = Nothing
            ' The DirectoryEntry is disposed on every path, including errors thrown before the
            ' database was opened.
            If Not oServer Is Nothing Then oServer.Dispose()
            oServer = Nothing
        End Try

    End Sub

	''' <summary>
	''' Domain version of the user listing: a PrincipalContext on mstrHostName and an empty
	''' UserPrincipal used as a query-by-example filter match every user principal in that domain.
	''' Each result becomes a "User" row whose name comes from its SID, or from its SAM account name
	''' when the lookup fails. Results, searcher and context are disposed in Finally on every path.
	''' </summary>
	Public Sub EnumerateADUserAccounts()
		Dim lblnOpen As Boolean, rs As Object = Nothing, adc As Object = Nothing, lrecOpen As Boolean
		Dim context As PrincipalContext = Nothing
		Dim srch As PrincipalSearcher = Nothing
		Dim results As PrincipalSearchResult(Of Principal) = Nothing
        Dim lstrsql As String = String.Empty
		Dim up As UserPrincipal = Nothing
        Dim strUserName As String = Nothing

        Try
            objProcessingDlg.SetTitle("Enumerating Users...")
            objProcessingDlg.SetReportDescription("Collecting user accounts in \\" & mstrHostName & "...")
            objProcessingDlg.SetReportItemDescription("Please Wait...")

            'create principal context to bind to the user's domain
            If Not String.IsNullOrEmpty(mstrUserName) AndAlso Not String.IsNullOrEmpty(mstrPassword) Then
				context = New PrincipalContext(ContextType.Domain, mstrHostName, mstrUserName, mstrPassword)
			Else
				context = New PrincipalContext(ContextType.Domain, mstrHostName)
			End If

			'create a principal search object
			up = New UserPrincipal(context)
			srch = New PrincipalSearcher(up)

            results = srch.FindAll

            ' The database is opened only when a result object is returned; an empty result still
            ' opens and closes it and writes nothing.
            If Not results Is Nothing Then
                'open connections and recordsets
                If BackEndDatabase = ADConnectionManager.BackEndTypes.Access Then
                    lstrsql = "Select * from [tblAllAccounts] where 1=2"
                    lblnOpen = OpenConnection(adc, mstrReportDBName)
                Else
                    lstrsql = "Select * from [" & GetSQLTablesName() & "EnumerationtblAllAccounts] where 1=2"
                    lblnOpen = OpenDBConnectionEx(adc, mstrReportDBName)
                End If

                If lblnOpen Then
                    If BackEndDatabase = ADConnectionManager.BackEndTypes.Access Then
                        lrecOpen = OpenRecordSet(rs, lstrsql, adc, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic, CursorLocationEnum.adUseClient)
                    Else
                        lrecOpen = OpenRecordsetEx(adc, rs, lstrsql)
                    End If

                    If lrecOpen Then
                        objProcessingDlg.EnableCancelButton(True)
                        For Each User As UserPrincipal In results
                            If mblnReportCollectionCanceled Then
                                Exit For
                            Else
                                'update progressbar and description
                                objProcessingDlg.SetReportItemDescription("Processing: " & User.SamAccountName)
                                'add new record
                                rs.AddNew
                                rs("ServerName") = "\\" & mstrHostName
                                rs("Account Type") = "User"
                                If Utilities.ConvertSIDToAccountName(User.Sid, mstrHostName, strUserName) Then
                                    rs("Account Name") = strUserName
                                Else
                                    rs("Account Name") = User.SamAccountName
                                End If
                                strUserName = Nothing
                                rs.UpDate()
                            End If
                        Next
                    End If
                    lrecOpen = False
                    If BackEndDatabase = ADConnectionManager.BackEndTypes.Access Then
                        CloseRecordset(rs, True)
                    Else
                        CloseRecordsetEx(rs)
                    End If
                End If
                lblnOpen = False
                If BackEndDatabase = ADConnectionManager.BackEndTypes.Access Then
                    CloseConnection(adc)
                Else
                    CloseDBConnectionEx(adc)
                End If
            End If

        Catch ex As Exception
            WriteToLog(Err.Number, mstrHostName & Space(3) & Err.Description, strModuleName, "EnumerateADUserAccounts")
            CloseOpenReportObjects(lrecOpen, rs, lblnOpen, adc)
        Finally
            If Not results Is Nothing Then results.Dispose()
            If Not srch Is Nothing Then srch.Dispose()
            If Not context Is Nothing Then context.Dispose()
            If Not rs Is Nothing Then rs = Nothing
            If Not adc Is Nothing Then adc = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Variant of EnumerateADUserAccounts for the background-worker flow: progress goes through
    ''' GetProcessInfo and UpdateBackGroundWorker instead of objProcessingDlg, no cancel button is
    ''' enabled, and with credentials it also calls EstablishSession on the host before searching.
    ''' RemoveSession is called after the rows are written and again in Finally, so it is also
    ''' reached on error paths.
    ''' </summary>
    Public Sub EnumerateADUserAccountsEX()
        Dim lblnOpen As Boolean, rs As Object = Nothing, adc As Object = Nothing, lrecOpen As Boolean
        Dim context As PrincipalContext = Nothing
        Dim srch As PrincipalSearcher = Nothing
        Dim results As PrincipalSearchResult(Of Principal) = Nothing
        Dim lstrsql As String = String.Empty
        Dim up As UserPrincipal = Nothing
        Dim strUserName As String = Nothing
        ' Starts at 0 and is handed to EstablishSession and to both RemoveSession calls; without
        ' credentials EstablishSession is skipped and RemoveSession receives 0.
        Dim intEstablishedSession As Integer = 0

        Try
            GetProcessInfo("Collecting user accounts in \\" & mstrHostName & "...",
                   "Please Wait...", False, mObjProcessDetail, 0)
            UpdateBackGroundWorker(mObjDataCollectionHelper, mObjProcessDetail, 0)

            'create principal context to bind to the user's domain
            If Not String.IsNullOrEmpty(mstrUserName) AndAlso Not String.IsNullOrEmpty(mstrPassword) Then
                context = New PrincipalContext(ContextType.Domain, mstrHostName, mstrUserName, mstrPassword)
                EstablishSession(mstrHostName, mstrUserName, mstrPassword, intEstablishedSession, 0)
            Else
                context = New PrincipalContext(ContextType.Domain, mstrHostName)
            End If

            'create a principal search object
            up = New UserPrincipal(context)
            srch = New PrincipalSearcher(up)

            results = srch.FindAll

            If Not results Is Nothing Then
                'open connections and recordsets
                If BackEndDatabase = ADConnectionManager.BackEndTypes.Access Then
                    lstrsql = "Select * from [tblAllAccounts] where 1=2"
                    lblnOpen = OpenConnection(adc, mstrReportDBName)
                Else
                    lstrsql = "Select * from [" & GetSQLTablesName() & "EnumerationtblAllAccounts] where 1=2"
                    lblnOpen = OpenDBConnectionEx(adc, mstrReportDBName)
                End If

                If lblnOpen Then
                    If BackEndDatabase = ADConnectionManager.BackEndTypes.Access Then
                        lrecOpen = OpenRecordSet(rs, lstrsql, adc, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic, CursorLocationEnum.adUseClient)
                    Else
                        lrecOpen = OpenRecordsetEx(adc, rs, lstrsql)
                    End If

                    If lrecOpen Then
                        For Each User As UserPrincipal In results
                            If mblnReportCollectionCanceled Then
                                Exit For
                            Else
                                'update progressbar and description
                                GetProcessInfo("Collecting user accounts in \\" & mstrHostName & "...",
                                               "Processing: " & User.SamAccountName, False, mObjProcessDetail, 0)
                                UpdateBackGroundWorker(mObjDataCollectionHelper, mObjProcessDetail, 0)

                                'add new record
                                rs.AddNew
                                rs("ServerName") = "\\" & mstrHostName
                                rs("Account Type") = "User"
                                If Utilities.ConvertSIDToAccountName(User.Sid, mstrHostName, strUserName) Then
                                    rs("Account Name") = strUserName
                                Else
                                    rs("Account Name") = User.SamAccountName
                                End If
                                strUserName = Nothing
                                rs.UpDate()
                            End If
                        Next
                    End If
                    RemoveSession(mstrHostName, intEstablishedSession)
                    lrecOpen = False
                    If BackEndDatabase = ADConnectionManager.BackEndTypes.Access Then
                        CloseRecordset(rs, True)
                    Else
                        CloseRecordsetEx(rs)
                    End If
                End If
                lblnOpen = False
                If BackEndDatabase = ADConnectionManager.BackEndTypes.Access Then
                    CloseConnection(adc)
                Else
                    CloseDBConnectionEx(adc)
                End If
            End If

        Catch ex As Exception
            ' This log entry carries the non-EX method name and omits the host name, unlike the
            ' other listings, so search for that name when tracing it.
            WriteToLog(Err.Number, Err.Description, strModuleName, "EnumerateADUserAccounts")
            CloseOpenReportObjects(lrecOpen, rs, lblnOpen, adc)
        Finally
            RemoveSession(mstrHostName, intEstablishedSession)
            If Not results Is Nothing Then results.Dispose()
            If Not srch Is Nothing Then srch.Dispose()
            If Not context Is Nothing Then context.Dispose()
            If Not rs Is Nothing Then rs = Nothing
            If Not adc Is Nothing Then adc = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Lists local groups of mstrHostName through the WinNT provider, one row per group with a
    ''' SID-resolved name and an Account Type built from its groupType value. Unlike the user
    ''' listing it opens the database without first testing the child collection, and here rsd holds
    ''' the connection while adc holds the recordset.
    ''' </summary>
    Public Sub EnumerateLocalGroupAccounts()
        Dim oServer As DirectoryEntry = Nothing
        Dim lblnOpen As Boolean
        Dim strGroupScope As String = Nothing
        Dim rsd As Object = Nothing, adc As Object = Nothing
        Dim oChildren As DirectoryEntries = Nothing
        Dim strGroupName As String = Nothing
        Dim lstrsql As String = String.Empty
        Dim lrecOpen As Boolean

        Try
            objProcessingDlg.SetTitle("Enumerating Groups...")
            objProcessingDlg.SetReportDescription("Collecting groups in \\" & mstrHostName & "...")
            objProcessingDlg.SetReportItemDescription("Please Wait...")

            'Open ADSI connection
            If Not String.IsNullOrEmpty(mstrUserName) AndAlso Not String.IsNullOrEmpty(mstrPassword) Then
                oServer = New DirectoryEntry("WinNT://" & mstrHostName, mstrUserName, mstrPassword)
            Else
                oServer = New DirectoryEntry("WinNT://" & mstrHostName)
            End If

            'Getting the child objects of type "group"
            oChildren = oServer.Children
            oChildren.SchemaFilter.Add("Group")

            'open connections and recordsets
            If BackEndDatabase = ADConnectionManager.BackEndTypes.Access Then
                lstrsql = "Select * from [tblAllAccounts] where 1=2"
                lblnOpen = OpenConnection(rsd, mstrReportDBName)
            Else
                lstrsql = "Select * from [" & GetSQLTablesName() & "EnumerationtblAllAccounts] where 1=2"
                lblnOpen = OpenDBConnectionEx(rsd, mstrReportDBName)
            End If

            If lblnOpen Then
                If BackEndDatabase = ADConnectionManager.BackEndTypes.Access Then
                    lrecOpen = OpenRecordSet(adc, lstrsql, rsd, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic, CursorLocationEnum.adUseClient)
                Else
                    lrecOpen = OpenRecordsetEx(rsd, adc, lstrsql)
                End If

                If lrecOpen Then
                    objProcessingDlg.EnableCancelButton(True)
                    ' The item text is updated before the cancel check, so after a cancel the
                    ' dialog shows the name of a group that was not written.
                    For Each oChild As DirectoryEntry In oChildren
                        'update Progress bar and description
                        objProcessingDlg.SetReportItemDescription("Processing: " & oChild.Name)

                        If mblnReportCollectionCanceled Then
                            Exit For
                        Else
                            'add record
                            adc.AddNew()
                            adc("ServerName") = "\\" & mstrHostName

                            Dim byteArray1 As Byte() = Nothing
                            Dim sidVal As Security.Principal.SecurityIdentifier = Nothing
                            byteArray1 = CType(oChild.Properties("ObjectSid").Value, Byte())
                            sidVal = New System.Security.Principal.SecurityIdentifier(byteArray1, 0)
                            If Utilities.ConvertSIDToAccountName(sidVal, mstrHostName, strGroupName) Then
                                adc("Account Name") = strGroupName
                            Else
                                adc("Account Name") = oChild.Name
                            End If

                            strGroupName = Nothing
                            ' groupType is widened to Long for GetLocalGroupScope, and the scope
                            ' text it returns is followed by " Group"; a return of "Local", for
                            ' instance, would give "Local Group".
                            strGroupScope = GetLocalGroupScope(CLng(oChild.Properties("groupType").Value))
                            adc("Account Type") = strGroupScope & " Group"
                            strGroupScope = Nothing
                            adc.UpDate()
                        End If
                    Next
                End If
                lrecOpen = False
                If BackEndDatabase = ADConnectionManager.BackEndTypes.Access Then
                    CloseRecordset(adc, True)
                Else
                    CloseRecordsetEx(adc)
                End If
            End If

            lblnOpen = False
            If BackEndDatabase = ADConnectionManager.BackEndTypes.Access Then
                CloseConnection(rsd)
            Else
                CloseDBConnectionEx(rsd)
            End If


        Catch ex As Exception
            WriteToLog(Err.Number, mstrHostName & Space(3) & Err.Description, strModuleName, "EnumerateLocalGroupAccounts")
            CloseOpenReportObjects(lrecOpen, adc, lblnOpen, rsd)
        Finally
            If Not oServer Is Nothing Then oServer.Dispose()
            If Not adc Is Nothing Then adc = Nothing
            If Not rsd Is Nothing Then rsd = Nothing
        End Try
    End Sub
	''' <summary>
	''' Domain group listing: a GroupPrincipal filter with IsSecurityGroup True returns only
	''' security groups, so distribution groups are left out. Each row's Account Type is the
	''' GroupScope enum name plus " Group", e.g. GroupScope.Global gives "Global Group" and
	''' GroupScope.Universal gives "Universal Group". Names resolve from the SID with the SAM
	''' account name as fallback; rsd is the connection and adc1 the recordset.
	''' </summary>
	Public Sub EnumerateADGroupAccounts()
        Dim context As PrincipalContext = Nothing
        Dim srch As PrincipalSearcher = Nothing
        Dim results As PrincipalSearchResult(Of Principal) = Nothing
        Dim lstrsql As String = String.Empty
        Dim gp As GroupPrincipal = Nothing
        Dim rsd As Object = Nothing, adc1 As Object = Nothing
        Dim lblnOpen As Boolean = False
        Dim strGroupName As String = Nothing
        Dim lrecOpen As Boolean = False

        Try
            objProcessingDlg.SetTitle("Enumerating Groups...")
            objProcessingDlg.SetReportDescription("Collecting groups in \\" & mstrHostName & "...")
            objProcessingDlg.SetReportItemDescription("Please Wait...")

            'create principal context to bind to the user's domain
            If Not String.IsNullOrEmpty(mstrUserName) AndAlso Not String.IsNullOrEmpty(mstrPassword) Then
                context = New PrincipalContext(ContextType.Domain, mstrHostName, mstrUserName, mstrPassword)
            Else
                context = New PrincipalContext(ContextType.Domain, mstrHostName)
            End If

            'create a principal search object
            gp = New GroupPrincipal(context)
            gp.IsSecurityGroup = True
            srch = New PrincipalSearcher(gp)

            results = srch.FindAll

            If Not results Is Nothing Then
                'open connections and recordsets
                If BackEndDatabase = ADConnectionManager.BackEndTypes.Access Then
                    lstrsql = "Select * from [tblAllAccounts] where 1=2"
                    lblnOpen = OpenConnection(rsd, mstrReportDBName)
                Else
                    lstrsql = "Select * from [" & GetSQLTablesName() & "EnumerationtblAllAccounts] where 1=2"
                    lblnOpen = OpenDBConnectionEx(rsd, mstrReportDBName)
                End If

                If lblnOpen Then
                    If BackEndDatabase = ADConnectionManager.BackEndTypes.Access Then
                        lrecOpen = OpenRecordSet(adc1, lstrsql, rsd, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic, CursorLocationEnum.adUseClient)
                    Else
                        lrecOpen = OpenRecordsetEx(rsd, adc1, lstrsql)
                    End If

                    If lrecOpen Then
                        objProcessingDlg.EnableCancelButton(True)
                        For Each oGroup As GroupPrincipal In results
                            If mblnReportCollectionCanceled Then
                                Exit For
                            Else
                                'update Progress bar and description
                                objProcessingDlg.SetReportItemDescription("Processing: " & oGroup.SamAccountName)
                                'add record
                                adc1.AddNew
                                adc1("ServerName") = "\\" & mstrHostName
                                adc1("Account Type") = oGroup.GroupScope.ToString & " Group"

                                If Utilities.ConvertSIDToAccountName(oGroup.Sid, mstrHostName, strGroupName) Then
                                    adc1("Account Name") = strGroupName
                                Else
                                    adc1("Account Name") = oGroup.SamAccountName
                                End If

                                strGroupName = Nothing
                                adc1.UpDate()
                            End If
                        Next
                    End If
                    lrecOpen = False
                    If BackEndDatabase = ADConnectionManager.BackEndTypes.Access Then
                        CloseRecordset(adc1, True)
                    Else
                        CloseRecordsetEx(adc1)
                    End If
                End If
                lblnOpen = False
                If BackEndDatabase = ADConnectionManager.BackEndTypes.Access Then
                    CloseConnection(rsd)
                Else
                    CloseDBConnectionEx(rsd)
                End If
            End If

        Catch ex As Exception
            WriteToLog(Err.Number, mstrHostName & Space(3) & Err.Description, strModuleName, "EnumerateADGroupAccounts")
            CloseOpenReportObjects(lrecOpen, adc1, lblnOpen, rsd)
        Finally
            If Not results Is Nothing Then results.Dispose()
            If Not srch Is Nothing Then srch.Dispose()
            If Not context Is Nothing Then context.Dispose()
            If Not adc1 Is Nothing Then adc1 = Nothing
            If Not rsd Is Nothing Then rsd = Nothing
        End Try
    End Sub
	''' <summary>
	''' Lists disk shares of mstrHostName with NetShareEnum at information level 502 and appends a
	''' row per ordinary or administrative disk share with ServerName, share name and UNC path. With
	''' both credentials set it first calls EstablishSession on the host. A non-zero API result is
	''' logged and nothing is written; zero shares writes nothing and logs nothing. The share checks
	''' the cancel flag nowhere, so a started listing always runs to the end.
	''' </summary>
	Public Sub EnumerateShares()
        Dim returncode As Integer = Nothing
        Dim numread As Integer = Nothing
        Dim rsd As Object = Nothing, adc As Object = Nothing
        Dim lstrsql As String = String.Empty
        Dim lrecOpen As Boolean = False
        Dim lblnOpen As Boolean = False
        Dim mysupportLevel As Integer = 502
        Dim zeroPtr As IntPtr = IntPtr.Zero
        Dim nStructSize As Integer, dwfork As Integer, dwfork2 As Integer
        Dim componentClass As Type
        Dim shinfo502 As SHARE_INFO_502
        Dim ptrOffset As IntPtr
        Dim intEstablishedSession As Long = 0

        Try
            objProcessingDlg.SetTitle("Enumerating Shares...")
            objProcessingDlg.SetReportDescription("Collecting shares in \\" & mstrHostName & "...")
            objProcessingDlg.SetReportItemDescription("Please Wait...")

            If Not String.IsNullOrEmpty(mstrUserName) AndAlso Not String.IsNullOrEmpty(mstrPassword) Then
                EstablishSession(mstrHostName, mstrUserName, mstrPassword, intEstablishedSession, 0)
            End If
            ' -1 asks for all entries in one buffer; the code then treats zeroPtr as the start of
            ' that buffer, numread receives the number of entries returned, dwfork2 the total, and
            ' the resume handle is 0.
            returncode = NetShareEnum(mstrHostName, CInt(mysupportLevel), zeroPtr, -1, numread, dwfork2, 0)

            If 0 = returncode AndAlso numread > 0 Then
                'open connections and recordsets
                If BackEndDatabase = ADConnectionManager.BackEndTypes.Access Then
                    lstrsql = "Select * from [tblShares] where 1=2"
                    lblnOpen = OpenConnection(rsd, mstrReportDBName)
                Else
                    lstrsql = "Select * from [" & GetSQLTablesName() & "EnumerationtblShares] where 1=2"
                    lblnOpen = OpenDBConnectionEx(rsd, mstrReportDBName)
                End If

                If lblnOpen Then
                    If BackEndDatabase = ADConnectionManager.BackEndTypes.Access Then
                        lrecOpen = OpenRecordSet(adc, lstrsql, rsd, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic, CursorLocationEnum.adUseClient)
                    Else
                        lrecOpen = OpenRecordsetEx(rsd, adc, lstrsql)
                    End If

                    If lrecOpen Then
                        ' With mysupportLevel fixed at 502 this picks SHARE_INFO_502, the same
                        ' type read below; the stride must match the structure read, or every
                        ' entry after the first is read from the wrong offset.
                        componentClass = CType(IIf(2 = mysupportLevel, GetType(SHARE_INFO_2), GetType(SHARE_INFO_502)), System.Type)
                        nStructSize = Marshal.SizeOf(componentClass)
                        For dwfork = 0 To numread - 1
                            ' Entries lie back to back: entry i starts at buffer + i ×
                            ' nStructSize, so with three entries of size n the reads happen at
                            ' offsets 0, n and 2n. ToInt64 keeps the sum valid for 64-bit
                            ' addresses.
                            ptrOffset = New IntPtr(zeroPtr.ToInt64 + dwfork * nStructSize)

                            shinfo502 = CType(Marshal.PtrToStructure(ptrOffset, GetType(SHARE_INFO_502)), SHARE_INFO_502)
                            objProcessingDlg.SetReportItemDescription("Processing item: \\" & mstrHostName & "\" & shinfo502.shi502_netname)

                            ' Only exact type values are matched: 0, an ordinary disk share, and
                            ' 0x80000000, a special disk share such as C$. Printer, device and IPC
                            ' shares, including IPC$ whose type combines 0x80000000 with the IPC
                            ' value, match neither case and get no row.
                            Select Case shinfo502.shi502_type
                                Case 0   ' STYPE_DISKTREE 
                                    adc.AddNew()
                                    adc("ServerName") = "\\" & mstrHostName
                                    adc("Share Name") = shinfo502.shi502_netname
                                    ' Share Path is the UNC form, e.g. host SRV1 and share Data
                                    ' give \\SRV1\Data.
                                    adc("Share Path") = "\\" & mstrHostName & "\" & shinfo502.shi502_netname
                                    adc.UpDate()

                                Case CType(-2147483648, Integer) ' STYPE_SPECIAL (administrative disk share, 0x80000000)
                                    adc.AddNew()
                                    adc("ServerName") = "\\" & mstrHostName
                                    adc("Share Name") = shinfo502.shi502_netname
                                    adc("Share Path") = "\\" & mstrHostName & "\" & shinfo502.shi502_netname
                                    adc.UpDate()
                            End Select
                        Next
                    End If

                    If BackEndDatabase = ADConnectionManager.BackEndTypes.Access Then
                        CloseRecordset(adc, True)
                    Else
                        CloseRecordsetEx(adc)
                    End If

                End If

                If BackEndDatabase = ADConnectionManager.BackEndTypes.Access Then
                    CloseConnection(rsd)
                Else
                    CloseDBConnectionEx(rsd)
                End If
            Else
                If (0 <> returncode) Then
                    ' Simply log the error and continue.
                    Dim e As New Win32Exception(returncode)
                    WriteToLog(returncode, mstrHostName & Space(3) & e.Message, strModuleName, "EnumerateShares")
                    e = Nothing
                End If
            End If

        Catch ex As Exception
            WriteToLog(Err.Number, mstrHostName & Space(3) & Err.Description, strModuleName, "EnumerateShares")
        Finally
            ' The buffer is freed only when the API handed one back, and this runs on every exit
            ' path.
            If IntPtr.Zero <> zeroPtr Then NetApiBufferFree(zeroPtr)
            RemoveSession(mstrHostName, intEstablishedSession)
            If Not adc Is Nothing Then adc = Nothing
            If Not rsd Is Nothing Then rsd = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Closes what a listing still holds open after an error: its recordset, then its connection,
    ''' each only when its flag says that it is open.
    ''' </summary>
    Private Sub CloseOpenReportObjects(ByVal blnRecordsetOpen As Boolean, ByRef objRecordset As Object, ByVal blnConnectionOpen As Boolean, ByRef objConnection As Object)
        If blnRecordsetOpen Then
            ' The recordset is closed before its connection, the same order the listings use on
            ' the normal path.
            If BackEndDatabase = ADConnectionManager.BackEndTypes.Access Then CloseRecordset(objRecordset, True) Else CloseRecordsetEx(objRecordset)
        End If
        If blnConnectionOpen Then
            If BackEndDatabase = ADConnectionManager.BackEndTypes.Access Then CloseConnection(objConnection) Else CloseDBConnectionEx(objConnection)
        End If
    End Sub

End Class
End Namespace
