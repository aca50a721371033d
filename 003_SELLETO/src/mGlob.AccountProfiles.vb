' Gathers module-level helpers for a report and scan tool. They send a query result through a mail
' dialog, read scan-profile and host-input settings from ADO databases, and validate DOMAIN\USER
' account names. They also delete temporary .ark databases and list, create and edit saved account
' profiles through ArkDomainScanner70.UserProfile. The profile helpers chain together:
' LoadSavedAccountProfiles fills a combo box from GetSavedAccountProfiles, CreateAccountProfile
' reloads that combo box afterwards, and EditAccountProfile first checks
' IsSavedAccountProfileExists, which counts rows through GetRecordCount. Shared state comes from
' CurrentPath, which supplies the application folder and error log path, and from the global
' GObj_DataHandler, which resolves database names; the methods catch their own errors, log them
' through WriteToLog and return a default result.
Imports System.Runtime.InteropServices
Imports ADODB.OleDb
Imports Microsoft.VisualBasic.Compatibility
Imports System.Data.Common
Imports VB = Microsoft.VisualBasic
Imports ARKManager70

Partial Module mGlob

    '****************************************************************************************************************
    'ThisFunction sends report to the recepients.
    '****************************************************************************************************************

    Public Function EmailReportViewerDataEX(ByVal ObjFrm As Object, ByVal strQuery As String, ByVal strDBFullPath As String, Optional ByVal FieldDisplayName As String = "", Optional ByVal strDomainName As String = "Nothing", Optional ByVal strHostName As String = "Nothing", Optional ByVal isregistryreport As Boolean = False) As Boolean
        ' Runs strQuery against the database at strDBFullPath and hands the result table to the
        ' mailer dialog. It returns True only when the dialog reports the mail as sent; an empty
        ' query, an escaped dialog or any exception gives False. Optional display names rename the
        ' result columns, and the domain or host value adds a header line.
        Dim lngCol As Integer
        Dim blnIsEval As Boolean
        Dim lngReccount As Integer
        Dim oConnection As OleDbConnection = Nothing
        Dim oAdapter As OleDbDataAdapter = Nothing
        Dim strConnectionString As String = String.Empty
        Dim strcolnames() As String
        Dim oDS As DataSet = Nothing
        Dim Obj As Object = Nothing
        Dim Rec As Object = New Object
        Dim ObjRpt As Pelvera.DirectoryServices.Mailer
        Dim strReportName As String = ""
        Dim strSTMP_Config As String = String.Empty
        Dim strFrom_Config As String = String.Empty
        ' Holds 1 or 0 and is converted to the Boolean result in Finally, so every exit, including
        ' Exit Try, passes through that conversion.
        Dim dblRet As Short = 0

        Try
            blnIsEval = (mMain.gFennodexEvalType = mMain.FENNODEXEvalType.FennodexEvalTypeEval)
            strReportName = ObjFrm.ReportHeaderName
            ' Exit Try jumps straight to Finally with dblRet still 0, so an empty query returns
            ' False without opening the database or freezing the window.
            If ISEmpty(strQuery) Then Exit Try
            System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor

            ' Freezes redraw of the calling form while the query runs; it is released before the
            ' dialog is shown and again in Catch, so an error does not leave the form frozen.
            LockWindowUpdate(CInt(ObjFrm.Handle.ToInt32))
            If isregistryreport Then
                ' Registry reports keep at most 48 characters of the name: a 60-character name is
                ' cut to its first 48, while a 49-character name is left whole.
                If strReportName.Length >= 50 Then
                    mMain.WriteToLog(0, "Report name is longer than 50 characters and has been truncated", MODULE_NAME, "cmdSend_Click")
                    strReportName = strReportName.Substring(0, 48)
                End If
            End If
            ' Characters not allowed in file names become "_". "<" and ">" are each replaced on
            ' their own.
            If strReportName.Contains("/") Or strReportName.Contains("\") Or strReportName.Contains("|") Or strReportName.Contains("<") Or strReportName.Contains(">") Or strReportName.Contains("*") Or strReportName.Contains("?") Or strReportName.Contains(":") Or strReportName.Contains("""") Then
                strReportName = strReportName.Replace("/", "_")
                strReportName = strReportName.Replace("\", "_")
                strReportName = strReportName.Replace("|", "_")
                strReportName = strReportName.Replace("<", "_")
                strReportName = strReportName.Replace(">", "_")
                strReportName = strReportName.Replace("*", "_")
                strReportName = strReportName.Replace("?", "_")
                strReportName = strReportName.Replace(":", "_")
                strReportName = strReportName.Replace(Chr(34), "_")
            End If

            ' The stored SMTP server and sender address are read first so the mailer opens with
            ' them; StoreConfigSettings below writes back what the user chose in the dialog.
            Call GetPreviousSettings(strSTMP_Config, strFrom_Config)
            ObjRpt = New Pelvera.DirectoryServices.Mailer("Admin Report Kit for Windows Enterprise", "SELLETO", mGlob.VersionNumber, strReportName, CurrentPath("", True), CurrentPath("SELLETOErrorLog.Log", True), blnIsEval, 10, strSTMP_Config, strFrom_Config)
            ' If the connection cannot be opened, oDS stays Nothing, the ShowEmailDialog call
            ' below throws, and the Catch turns that into a False result.
            If OpenOLEDBConnection(oConnection, strDBFullPath) Then
                oAdapter = New OleDbDataAdapter(strQuery, oConnection)
                oDS = New DataSet
                oAdapter.Fill(oDS, "ResultTable")
                Err.Clear()
                If Not ISEmpty(FieldDisplayName) Then
                    ' Element 0 of the tab-split list is skipped and element i names column i - 1:
                    ' for "x<tab>Name<tab>Size", column 0 becomes "Name" and column 1 becomes
                    ' "Size".
                    strcolnames = FieldDisplayName.Split(CChar(VB.vbTab))
                    For lngCol = 1 To strcolnames.GetLength(0) - 1
                        oDS.Tables("ResultTable").Columns.Item(lngCol - 1).ColumnName = strcolnames(lngCol)
                    Next lngCol
                End If
                ' Only "=" can still be present here, since ":" and "/" already became "_" above;
                ' the result becomes the report header value.
                strReportName = strReportName.Replace(":", "-")
                strReportName = strReportName.Replace("/", "-")
                strReportName = strReportName.Replace("=", "-")
                ObjRpt.AddReportHeader("Report Name", strReportName)


                ' The literal "Nothing" default marks an argument that was not passed. A non-empty
                ' domain is shown in preference to the host, and the host is shown only when the
                ' domain is an empty string or was not passed.
                If Not (String.IsNullOrEmpty(strDomainName)) Or Not (String.IsNullOrEmpty(strHostName)) Then
                    If strDomainName <> "Nothing" Or strHostName <> "Nothing" Then
                        If (strDomainName <> "" AndAlso strDomainName <> "Nothing") Then
                            ObjRpt.AddReportHeader("Domain ", strDomainName)
                        Else
                            ObjRpt.AddReportHeader("Server ", strHostName)
                        End If
                    End If
                End If
            End If
            ' Runs on both the opened and the failed-open path, so no connection is held while the
            ' user works in the dialog.
            Call CloseOLEDBConnection(oConnection)

            LockWindowUpdate(0)
            lngReccount = CInt(ObjRpt.ShowEmailDialog(oDS.Tables("ResultTable")))
            ' Only EMAILSENT makes the function return True; ESCAPEPRESSED still counts for saving
            ' the settings below.
            If lngReccount = CInt(Pelvera.DirectoryServices.SendStatus.EMAILSENT) Then dblRet = 1
            If lngReccount = CInt(Pelvera.DirectoryServices.SendStatus.ESCAPEPRESSED) Or lngReccount = CInt(Pelvera.DirectoryServices.SendStatus.EMAILSENT) Then
                ' Settings are kept only when the dialog leaves a sender address, so an empty From
                ' field does not overwrite the stored values.
                If Not String.IsNullOrEmpty(ObjRpt.FromAddress) Then
                    Call StoreConfigSettings(ObjRpt.SMTPServerName, ObjRpt.FromAddress)
                End If
            End If
        Catch ex As Exception
            LockWindowUpdate(0)
            Call CloseOLEDBConnection(oConnection)
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "ShowReportViewer")
            dblRet = 0
        Finally
            ObjRpt = Nothing
            EmailReportViewerDataEX = CBool(dblRet)
            oDS = Nothing
        End Try

    End Function
    ''' <summary>
    ''' Method to Get Computer From UserScanProfile
    ''' </summary>
    Public Sub GetComputerListView(ByVal profilename As String, ByRef computerlist As List(Of String))

        ' Clears the caller's list, then asks for each domain of the scan profile's entries and
        ' appends each name from the third argument once. Contains compares strings exactly, so a
        ' name found under two domains appears once, while names differing only in case both
        ' appear. After an error the list keeps what was added before it.
        Try
            computerlist.Clear()
            Dim oldDomainlist As New Object
            Dim oldcomputerList As New Object
            Dim newDomainList As Object
            Dim newComputerList As Object
            Dim domainname As Object
            Dim computername As String

            ' Nothing is added when the profile yields no domain list, so the caller sees an empty
            ' list.
            If GetDomainListForScanProfile(profilename, oldDomainlist, oldcomputerList) Then
                If Not oldDomainlist Is Nothing Then
                    For Each domainname In oldDomainlist
                        newDomainList = New Object
                        newComputerList = New Object
                        GetComputerListForScanProfile(profilename, domainname, newDomainList, newComputerList)
                        For Each computername In newDomainList

                            If Not computerlist.Contains(computername) Then
                                computerlist.Add(computername)
                            End If
                        Next
                    Next
                End If
            End If

        Catch ex As Exception
            mMain.WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetComputerListView")
        End Try
    End Sub

    '******************************************************************************************************
    ' Procedure:   GetReportHostInputOption
    ' Description: Get Report Host Input Option
    '******************************************************************************************************
    Public Function GetReportHostInputOption_UserScanProfile(ByVal strReportName As String, ByVal strTaskName As String, ByVal blnFromSchedule As Boolean, ByRef strProfileName As String, ByRef ProfileType As mVariables.ScanProfileTypeEnum) As Short

        On Error GoTo ErrorTrap

        Dim strSchedulerDBName As String
        Dim strSQLString As String
        Dim strTable As String = ""
        Dim objConnection As Object = Nothing
        Dim objRecordset As Object = Nothing


        ' Stays -1 if an error occurs before this function's return value is set to 0 below. After
        ' that point it is 0 when the database cannot be opened or no row matches, and otherwise
        ' the stored Host Input Option of the step-2 row.
        GetReportHostInputOption_UserScanProfile = -1

        ' The out values are reset first so a caller gets Nothing and spTypeUnknown whenever no
        ' row is read.
        strProfileName = Nothing
        ProfileType = mVariables.ScanProfileTypeEnum.spTypeUnknown


        ' Scheduled runs read the TempScheduleInfo database; interactive runs read Schedule.
        If blnFromSchedule = True Then
            strSchedulerDBName = mMain.GObj_DataHandler.DBName("TempScheduleInfo")
        Else
            strSchedulerDBName = mMain.GObj_DataHandler.DBName("Schedule")
        End If

        strTable = "[tblReportHostInputSettings]"
        strSQLString = " WHERE [Report Name] = " & Quotes(strReportName) & _
                        " and [StepNumber]=2"

        ' The task filter is added only for a non-empty task name; without it the first step-2 row
        ' read for the report is used, whatever its task.
        If Not (ISEmpty(strTaskName)) Then strSQLString = strSQLString & _
                                                         " And [TaskName] = " & Quotes(strTaskName)


        objConnection = CreateObject("ADODB.Connection")

        GetReportHostInputOption_UserScanProfile = 0

        If OpenConnection(objConnection, strSchedulerDBName) Then

            objRecordset = CreateObject("ADODB.Recordset")
            If OpenRecordSet(objRecordset, "SELECT [Host Input Option], [Profile Name], [Profile Type] FROM " & strTable & strSQLString, objConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) Then

                If Not objRecordset.EOF Then
                    GetReportHostInputOption_UserScanProfile = objRecordset("Host Input Option").Value
                    strProfileName = objRecordset("Profile Name").Value
                    ProfileType = objRecordset("Profile Type").Value
                End If

                CloseRecordset(objRecordset, True)
            End If
            CloseConnection(objConnection)
        End If

' Reached on both the normal and the error path, so CloseRecordset and CloseConnection run again
' after the closes above and must accept objects that are already closed.
ExitHere:

        CloseRecordset(objRecordset, True)
        CloseConnection(objConnection)

        Exit Function

ErrorTrap:
        WriteToLog(Err.Number, Err.Description, "mGlob", "GetReportHostInputOption")
        Resume ExitHere
    End Function

    ''' <summary>
    ''' Accepts a value only in DOMAIN\USER form after outer spaces are trimmed. For example, "
    ''' CORP\alice " passes, while "CORP \alice", "\alice", "CORP\", "CORP\a\b", "CORP\.",
    ''' "CORP\al@ice" and "alice\alice" fail. Any exception is logged and gives False.
    ''' </summary>
    Public Function IsValidAccountName(ByVal strAccountName As String) As Boolean
        '***************************************************************************************
        '   Function: IsValidAccountName
        '
        '   Purpose: To check whether the given account name is in the format 'DOMAIN\USERNAME'
        '***************************************************************************************
        Dim nTemp As Short
        Dim strUserName As String
        Dim strDomainName As String
        Dim strTempAccountName As String

        Try
            IsValidAccountName = False

            '       Trim out the leading and trailing spaces in the account name
            strTempAccountName = Trim(strAccountName)

            '       Verify whether the given account name is in the format DOMAIN\USERNAME '
            '       Also make sure that there are no leading or trailing spaces around the '
            '       backslash character. For example, DOMAIN1 \ User1 and DOMAIN1\ User1 and '
            '       DOMAIN1 \User1 are considered as invalid. Also, make sure that the username '
            '       and the domain name are not same.                                          '
            nTemp = CShort(strTempAccountName.IndexOf("\"))

            ' IndexOf gives -1 with no backslash and 0 when it comes first, so nTemp <= 0 rejects
            ' both, and nTemp at the last index rejects an empty user part. CShort overflows for a
            ' backslash beyond position 32767, which the Catch turns into False.
            If (String.IsNullOrEmpty(strTempAccountName)) OrElse (nTemp <= 0) OrElse (nTemp = strTempAccountName.Length - 1) Then
                Exit Function
            End If

            strDomainName = strTempAccountName.Substring(0, CInt(nTemp))
            strUserName = strTempAccountName.Substring(nTemp + 1)

            ' Spaces touching the backslash are rejected here; the outer ends were already
            ' trimmed, so no other space can sit at either part's edge.
            If strDomainName.EndsWith(Space(1)) OrElse strUserName.StartsWith(Space(1)) Then
                Exit Function
            Else
                strUserName = Trim$(strDomainName) + "\" + Trim$(strUserName)

                ' A second backslash makes IndexOf and LastIndexOf differ, which rejects names
                ' such as "A\B\C".
                If strUserName.IndexOf("\") <> strUserName.LastIndexOf("\") Then
                    Exit Function
                End If

                If strUserName.Substring(strUserName.IndexOf("\") + 1) = "." Then
                    Exit Function
                End If

                If HasInvalidAccountNameChars(strUserName) Then
                    '           The retailed username contains one or more invalid charactor(s)
                    Exit Function
                End If

                ' Compares the text before the backslash with the text after it, so "ab\ab" fails
                ' while "ab\abc" passes.
                If Mid$(strUserName, 1, InStr(1, strUserName, "\") - 1) = Mid$(strUserName, InStrRev(strUserName, "\") + 1) Then
                    Exit Function
                End If
            End If

            IsValidAccountName = True

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "IsValidAccountNamer")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Searches for 15 characters in one IndexOfAny pass. The backslash is not among them, so a
    ''' DOMAIN\USER string passes this check. A Nothing argument raises inside Try, and the result
    ''' stays False.
    ''' </summary>
    Public Function HasInvalidAccountNameChars(ByVal strAccountName As String) As Boolean
        '***************************************************************************************
        '   Function: HasInvalidAccountNameChars
        '
        '   Purpose: To check whether the given account name has any of the following invalid
        '            characters
        '            / " [ ] : | < > + = ; , ? * @
        '***************************************************************************************

        Try


            HasInvalidAccountNameChars = False

            '           The retailed username contains one or more invalid charactor(s)
            If strAccountName.IndexOfAny(New Char() {"/"c, """"c, "["c, "]"c, ":"c, "|"c, "<"c, ">"c, "+"c, "="c, ";"c, ","c, "?"c, "*"c, "@"c}) = -1 Then
                HasInvalidAccountNameChars = False
            Else
                HasInvalidAccountNameChars = True
            End If

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "HasInvalidAccountNameChars")
        End Try
    End Function

    '******************************************************************************************************
    'TO DELETE temporary .ark databases in application path
    '******************************************************************************************************
    Public Sub DeleteAllTempDBsInAppPath(ByVal strAppPath As String)
        Dim blnFlag As Boolean
        Try
            Dim strEnumeratorPath As String

            ' The file list is taken from strAppPath before the setting is checked. With
            ' ReuseEnumeration on, every listed .ark file whose name differs from the enumerator
            ' database is deleted; otherwise a wildcard Kill removes the .ark files under
            ' CurrentPath.
            Dim arrFiles() As String = IO.Directory.GetFiles(strAppPath, "*.ark")

            'This condition verifies ReuseEnumeration property and removes the temporary databases created.
            If My.Settings.ReuseEnumeration Then

                strEnumeratorPath = ""
                ' A temporary DataHandler is built only when none exists, so the enumerator name
                ' can be resolved against strAppPath. blnFlag records this so that only the
                ' temporary handler is released afterwards and an existing global one stays in
                ' place.
                If GObj_DataHandler Is Nothing Then
                    GObj_DataHandler = New DataHandler
                    GObj_DataHandler.GStr_Path = strAppPath
                    blnFlag = True
                End If

                strEnumeratorPath = GObj_DataHandler.DbName("Enumerator")

                For Each objspath As String In arrFiles
                    ' Only file names are compared, ignoring case, so "A.ark" and "a.ARK" count as
                    ' the same file and the enumerator database is spared even when DbName returns
                    ' a different folder.
                    If String.Compare(System.IO.Path.GetFileName(strEnumeratorPath), System.IO.Path.GetFileName(objspath), True, Globalization.CultureInfo.InvariantCulture) <> 0 Then
                        ' An error on one file ends the loop and is logged below, leaving the
                        ' remaining files undeleted.
                        Kill(objspath)
                    End If

                Next

                If blnFlag Then
                    GObj_DataHandler = Nothing
                End If
            Else
                Dim strMessage As String = ""
                Kill(CurrentPath(strMessage, False) & "\*.ark")
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, ex.Message, MODULE_NAME, "DeleteAllTempDBsInAppPath")
        End Try

    End Sub


    Public Sub ShowAccountProfileMgr()
        Try

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "ShowAccountProfileMgr")
        End Try
    End Sub

    Public Function GetSavedAccountProfiles(ByRef lstAccountProfiles As List(Of String)) As Boolean
        '&&&&&&&&&&&&&&&&&
        'GetSavedAccountProfiles
        '
        'Purpose: To get the names of saved account profiles
        '&&&&&&&&&&&&&&&&&
        Dim objUserProfile As New ArkDomainScanner70.UserProfile

        ' Returns True only when the profile store yields at least one name; an empty store and an
        ' exception both return False, and after an exception the list holds whatever was added
        ' before it.
        GetSavedAccountProfiles = False
        Try
            lstAccountProfiles.Clear()
            With objUserProfile
                .AppPath = CurrentPath("", False)
                .ErrorLogFileName = CurrentPath("SELLETOErrorLog.Log", True)
                Call objUserProfile.GetSavedUserProfile(lstAccountProfiles)
                If lstAccountProfiles.Count > 0 Then
                    GetSavedAccountProfiles = True
                Else
                    GetSavedAccountProfiles = False
                End If
            End With

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetSavedAccountProfiles")
        End Try
    End Function

    Public Sub LoadSavedAccountProfiles(ByRef objComboBox As Windows.Forms.ComboBox)
        Dim objListAccountProfiles As New List(Of String)
        Dim strAccountProfName As String
        Dim lngIndex As Integer

        lngIndex = 0
        ' Get the saved list of Account Profiles
        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor

        Try
            objComboBox.Items.Clear()
            ' Index 0 is a placeholder item carrying -1, and profile names follow as plain strings
            ' from index 1 in the order returned, so code reading SelectedItem meets two item
            ' types.
            objComboBox.Items.Add(New Compatibility.VB6.ListBoxItem("--Select a Profile--", -1))

            If GetSavedAccountProfiles(objListAccountProfiles) Then
                If objListAccountProfiles.Count > 0 Then
                    '       Add each item to the string list box
                    For Each strAccountProfName In objListAccountProfiles
                        objComboBox.Items.Add(strAccountProfName)
                    Next strAccountProfName
                End If
            End If

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "LoadSavedAccountProfiles")
        Finally
            ' Runs even after an error, so the combo box ends with its first item selected and the
            ' wait cursor is cleared; the Count check covers a failure before the placeholder was
            ' added.
            If objComboBox.Items.Count > 0 Then
                objComboBox.SelectedIndex = 0
            End If

            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
        End Try
    End Sub

    Public Sub CreateAccountProfile(ByVal objCombo As Windows.Forms.ComboBox)
        '&&&&&&&&&&&&&&&&&&&&&
        '
        'Purpose: Displays 'Create Account Profile' dialog box
        '
        '&&&&&&&&&&&&&&&&&&&&&
        Dim objUserProfile As ArkDomainScanner70.UserProfile
        Dim strNewProfile As String
        Dim lngIndex As Long

        Try
            strNewProfile = String.Empty
            objUserProfile = New ArkDomainScanner70.UserProfile
            With objUserProfile
                .AppPath = CurrentPath("", False)
                .ErrorLogFileName = CurrentPath("SELLETOErrorLog.Log", True)
                .CreateNewAccountProfile(strNewProfile)
            End With

            objUserProfile = Nothing
            ' Reloading resets the selection to the placeholder. The new profile is then selected
            ' by exact text when strNewProfile holds a name, and the placeholder stays selected
            ' when FindStringExact returns -1.
            LoadSavedAccountProfiles(objCombo)
            If objCombo.Items.Count > 0 Then
                If Not String.IsNullOrEmpty(strNewProfile) Then
                    lngIndex = objCombo.FindStringExact(strNewProfile)
                    If lngIndex >= 0 Then objCombo.SelectedIndex = CInt(lngIndex)
                End If
            End If

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "CreateAccountProfile")
        End Try
    End Sub

    Public Function EditAccountProfile(ByVal StrProfileName As String)
        '&&&&&&&&&&&&&&&&&&&&&&&&&&&&
        'EditAccountProfile
        '
        'Purpose: Edit the input existing Account Profile
        '&&&&&&&&&&&&&&&&&&&&&&&&&&&&
        Dim objUserProfile As ArkDomainScanner70.UserProfile
        ' No return type is declared, so the Boolean comes back as Object. It is True only when
        ' the profile exists in the saved-profile table and EditExistingProfile reports success; a
        ' missing profile skips the editor.
        Dim bResult As Boolean = False

        Try
            objUserProfile = New ArkDomainScanner70.UserProfile
            With objUserProfile
                .AppPath = CurrentPath("", False)
                .ErrorLogFileName = CurrentPath("SELLETOErrorLog.Log", True)
            End With

            If IsSavedAccountProfileExists(StrProfileName) Then
                If objUserProfile.EditExistingProfile(StrProfileName) Then
                    bResult = True
                End If
            End If

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "EditAccountProfile")
        End Try
        Return bResult
    End Function

    Private Function IsSavedAccountProfileExists(ByVal strProfileName As String) As Boolean
        '&&&&&&&&&&&&&&&&&&
        'IsSavedAccountProfileExists
        '
        'Purpose: To check whether the given account profile is already exists or not
        '&&&&&&&&&&&&&&&&&&

        Dim strCondition As String = String.Empty
        Dim strDBName As String = String.Empty

        ' Counts rows of tblUserSavedProfiles in SavedUserProfile.dat under the current path that
        ' match the name. GetRecordCount gives -1 on error, which fails the > 0 test, so an error
        ' reads as not existing.
        IsSavedAccountProfileExists = False

        Try
            Dim strtempMessage As String = "SavedUserProfile.dat"
            strDBName = CurrentPath(strtempMessage, True)
            strCondition = "[Profile Name]=" & Quotes(strProfileName)
            If GetRecordCount("tblUserSavedProfiles", strDBName, strCondition) > 0 Then
                IsSavedAccountProfileExists = True
            Else
                IsSavedAccountProfileExists = False
            End If

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "IsSavedAccountProfileExists")
        End Try
    End Function

    Public Function GetRecordCount(ByVal strTableName As String, ByVal strDatabase As String, ByVal strCondition As String) As Integer
        '**************************************************************************
        '   Procedure:  GetRecordCount
        '
        '   Purpose:    Returns the record count of the given table from the database
        '**************************************************************************

        On Error GoTo ErrorTrap

        Dim objCn As Object = Nothing                    'ADODB.Connection
        Dim objRs As Object = Nothing                    'ADODB.Recordset

        ' Returns 0 when the database cannot be opened or no row comes back, -1 after an error,
        ' and otherwise the count. The condition text is appended unchanged after WHERE, so
        ' callers must pass valid SQL with values already quoted.
        GetRecordCount = 0

        objCn = CreateObject("ADODB.Connection")
        objRs = CreateObject("ADODB.RecordSet")

        If OpenConnection(objCn, strDatabase) Then

            ' An empty condition omits WHERE and counts the whole table; DISTINCT does not change
            ' the single row that COUNT(*) returns.
            objRs = objCn.Execute("Select distinct count(*) as Field1 from " & strTableName & IIf(Len(strCondition) > 0, " Where " & strCondition, ""))

            ' State is nonzero only for an open recordset, so a closed result skips the read and
            ' keeps the count at 0.
            If Not objRs Is Nothing AndAlso objRs.State Then

                If Not objRs.EOF Then
                    GetRecordCount = CInt(objRs("Field1").Value)
                End If

                CloseRecordset(objRs, True)
            End If

            CloseConnection(objCn)
        End If

' Reached on both paths, so the closing helpers run a second time after a successful read and must
' accept objects already closed.
ExitHere:

        If Not objCn Is Nothing Then CloseConnection(objCn)
        If Not objCn Is Nothing Then CloseRecordset(objRs, True)

        Exit Function

ErrorTrap:
        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetRecordCount")
        GetRecordCount = -1
        Resume ExitHere
    End Function
    Public Function GetSavedUserAccounts(ByVal ProfileName As String, ByRef dctUserAccount As Dictionary(Of String, List(Of String))) As Boolean
        '&&&&&&&&&&&&&&&&&&&&&&
        'GetSavedUserAccounts
        '
        'Purpose: Populates the Available user accounts string list box
        '&&&&&&&&&&&&&&&&&&&&&&

        Dim objUserProfile As New ArkDomainScanner70.UserProfile
        ' The dictionary is filled by UserProfile.GetProfileDetails for the named profile, and the
        ' result is True only when that call reports success; an exception is logged and returns
        ' False.
        GetSavedUserAccounts = False

        Try

            With objUserProfile
                .AppPath = CurrentPath("", False)
                .ErrorLogFileName = CurrentPath("SELLETOErrorLog.Log", True)
                If .GetProfileDetails(ProfileName, dctUserAccount) Then
                    GetSavedUserAccounts = True
                End If
            End With

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetSavedUserAccounts")
        End Try
    End Function


End Module
