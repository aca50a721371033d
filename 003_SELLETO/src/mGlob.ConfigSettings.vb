' Saves and reads configuration held in ADODB databases and applies part of it to the settings
' form. The two account-list savers first delete the rows stored for a report ID. They then add
' one tblAccountsList row per ListView item, so each save replaces that report's list.
' SetConfigPaneVisibleSetting and SetEnumerationSetting write the ShowConfigPane and EnumMode rows
' of tblCustomPropertySettings in the "Filter" database. GetConfigPaneSetting reads those rows
' back, and InitializeEnumSettings uses them to set the form controls and the global
' EnumerationMode. The rest validates profile names, builds domain\computer lists for a profile,
' clears grid colors before a search and maps report tab names to table names.
Option Explicit On

Imports System.DirectoryServices
Imports System.Security.Principal
Imports System.Collections.Generic
Imports System.Runtime.InteropServices

Imports Microsoft.Office.Interop
Imports Microsoft.Win32
Imports Microsoft.VisualBasic.Compatibility

Imports ADReportsManager
Imports ARKReportsManager
Imports ReportViewerManager
Imports ADWindowsManagement
Imports WindowsManagement
Imports DomainScanner
Imports DomainScanner.DirectoryServicesExtensions

Imports System.Management

Partial Module mGlob
    
    ''' <summary>
    ''' Same as SaveAccountsListForScanProfile except that the server name comes from the item's own
    ''' Tag, not from SubItems(1).Tag. Under On Error Resume Next a failing row or field is skipped
    ''' and the loop moves on to the remaining items.
    ''' </summary>
    Public Sub SaveAccountsListForScanProfilePowerExport(ByRef objListView As ListView, ByVal strTaskName As String, ByVal strReportID As String, ByVal strDBName As String)
        On Error Resume Next
        Dim i As Short
        Dim strComputerName As String
        Dim cnConfigDatabase As Object
        Dim rsTemp As Object

        'Delete the entries of current scan profile
        Zap("tblAccountsList", strDBName, "[ReportID] = " & Quotes(strReportID))

        cnConfigDatabase = CreateObject("ADODB.Connection")
        If Not OpenConnection(cnConfigDatabase, strDBName) Then Return
        rsTemp = CreateObject("ADODB.Recordset")
        ' The condition 1=2 matches no rows, so the recordset carries only the table's columns and
        ' is used just to append new rows.
        If Not OpenRecordSet(rsTemp, "Select * from [tblAccountsList] where 1=2", cnConfigDatabase) Then Return

        For i = 0 To objListView.Items.Count - 1
            rsTemp.AddNew()

            'Insert the value of the Action Plan name in the tblAccountsList table
            If Not ISEmpty(Trim(strTaskName)) Then
                rsTemp.Item("TaskName").Value = strTaskName
            End If


            strComputerName = objListView.Items(i).Tag
            If Not String.IsNullOrEmpty(strComputerName) Then
                ' A UNC-style prefix is dropped, so "\\SRV01" is stored as "SRV01"; names without
                ' the prefix, and empty or null names, are stored unchanged.
                If strComputerName.StartsWith("\\") Then
                    strComputerName = strComputerName.Remove(0, 2)
                End If
            End If

            rsTemp.Item("ServerName").Value = strComputerName
            rsTemp.Item("Account Name").Value = objListView.Items(i).Text
            rsTemp.Item("ReportID").Value = strReportID
            rsTemp.Update()
        Next
        CloseRecordset(rsTemp)
        CloseConnection(cnConfigDatabase)
    End Sub

    Public Sub SaveAccountsListForScanProfile(ByRef objListView As ListView, ByVal strTaskName As String, ByVal strReportID As String, ByVal strDBName As String)
        On Error Resume Next
        Dim i As Short
        Dim strComputerName As String
        Dim cnConfigDatabase As Object
        Dim rsTemp As Object

        'Delete the entries of current scan profile
        Zap("tblAccountsList", strDBName, "[ReportID] = " & Quotes(strReportID))

        cnConfigDatabase = CreateObject("ADODB.Connection")
        If Not OpenConnection(cnConfigDatabase, strDBName) Then Return
        rsTemp = CreateObject("ADODB.Recordset")
        If Not OpenRecordSet(rsTemp, "Select * from [tblAccountsList] where 1=2", cnConfigDatabase) Then Return

        For i = 0 To objListView.Items.Count - 1
            rsTemp.AddNew()

            'Insert the value of the Action Plan name in the tblAccountsList table
            If Not ISEmpty(Trim(strTaskName)) Then
                rsTemp.Item("TaskName").Value = strTaskName
            End If


            ' The server name is read from the Tag of the second column's subitem, and CStr turns
            ' it into a string.
            strComputerName = _
                 CStr(objListView.Items(i).SubItems(1).Tag)

            If Not String.IsNullOrEmpty(strComputerName) Then
                If strComputerName.StartsWith("\\") Then
                    strComputerName = strComputerName.Remove(0, 2)
                End If
            End If

            rsTemp.Item("ServerName").Value = strComputerName
            rsTemp.Item("Account Name").Value = objListView.Items(i).Text
            rsTemp.Item("ReportID").Value = strReportID
            rsTemp.Update()
        Next
        CloseRecordset(rsTemp)
        CloseConnection(cnConfigDatabase)
    End Sub

    ''' <summary>
    ''' Sets every cell's back color to white, row by row and column by column; any failure is
    ''' logged and not rethrown.
    ''' </summary>
    Private Function SetDefault(ByVal dgGrid As DataGridView) As Boolean
        Try
            'Set the background color of rows as White
            For i As Integer = 0 To dgGrid.Rows.Count - 1
                'Set the background color of columns as White
                For j As Integer = 0 To dgGrid.Columns.Count - 1
                    dgGrid.Rows(i).Cells(j).Style.BackColor = Color.White
                Next
            Next
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "SetDefault")
        End Try
    End Function

    ''' <summary>
    ''' A null or empty key does nothing, so the grid keeps its current colors. Otherwise colors
    ''' from earlier calls are cleared before FindDataInReport runs.
    ''' </summary>
    Public Sub SearchData(ByVal SearchKey As String, ByVal dgGrid As DataGridView)
        Try
            Dim objFindData As New ArkDomainScanner70.FindData
            If Not String.IsNullOrEmpty(SearchKey) Then
                'Before Search Operation set the color to default setting                
                SetDefault(dgGrid)
                objFindData.FindDataInReport(dgGrid, SearchKey)
            End If

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "SearchData")
        End Try
    End Sub

#Region " Profile Name Validation - Common for Account /Scan Profiles "
    Public Function IsValidProfileName(ByVal strAccountName As String, ByVal itemtocheck As String) As Boolean
        Dim strNewAccountName As String
        Dim strTempAccountName As String
        Dim i As Short
        Dim blnResult As Boolean
        Try
            blnResult = False


            strNewAccountName = Trim(strAccountName)
            ' IndexOf returns -1 when the separator is absent, so the test i > 0 rejects both a
            ' missing separator and one in the first position.
            i = CShort(strNewAccountName.IndexOf(itemtocheck))
            'Check for a valid account name 
            If Not String.IsNullOrEmpty(strNewAccountName) AndAlso i > 0 AndAlso i <> (strNewAccountName.Length - 1) Then
                strTempAccountName = strNewAccountName.Substring(0, CInt(i))
                ' Only one character is skipped past the separator, so itemtocheck is expected to
                ' be a single character.
                strNewAccountName = strNewAccountName.Substring(CInt(i) + 1)
                If Not strTempAccountName.EndsWith(Space(1)) AndAlso Not strNewAccountName.StartsWith(Space(1)) Then
                    ' Rebuilds the name from the two trimmed halves joined by the separator; the
                    ' checks below run on this rebuilt string.
                    strNewAccountName = Trim(strTempAccountName) & itemtocheck & Trim(strNewAccountName)
                    'Check for disallowed characters
                    If strNewAccountName.IndexOf(itemtocheck) = strNewAccountName.LastIndexOf(itemtocheck) Then
                        If strNewAccountName.Substring(strNewAccountName.IndexOf(itemtocheck) + 1) <> "." Then
                            If Not HasInvalidProfileNameChars(strNewAccountName) Then
                                ' With a single separator, these Mid calls return the text before
                                ' it and the text after it; identical halves are rejected.
                                If Mid(strNewAccountName, 1, InStr(1, strNewAccountName, itemtocheck) - 1) <> Mid(strNewAccountName, InStrRev(strNewAccountName, itemtocheck) + 1) Then
                                    'Valid Account Name
                                    blnResult = True
                                End If
                            Else
                            End If
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "IsValidProfileName")
            ' Any exception makes the name invalid; the Finally block then assigns blnResult as
            ' the function result.
            blnResult = False
        Finally
            IsValidProfileName = blnResult
        End Try
    End Function

    ''' <summary>
    ''' Returns True if any of the fourteen characters listed in the array occurs in the name. A
    ''' null name raises an exception that is logged, and the function then returns the False set on
    ''' the first line.
    ''' </summary>
    Public Function HasInvalidProfileNameChars(ByVal strAccountName As String) As Boolean
        Try
            HasInvalidProfileNameChars = False
            If Not strAccountName.IndexOfAny(New Char() _
                        {Chr(47), Chr(34), Chr(91), Chr(93), Chr(58), _
                         Chr(124), Chr(60), Chr(62), Chr(43), Chr(61), Chr(59), Chr(44), Chr(63), Chr(42)}) = -1 Then
                HasInvalidProfileNameChars = True
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "HasInvalidAccountNameChars")
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Fills the list with the computers of the scan profile.
    ''' Each entry is the domain name and the computer name separated by "\".
    ''' </summary>
    Public Sub GetDomianwithComputerListView(ByVal profilename As String, ByRef computerlist As List(Of String))

        Dim objstringDomainlist As Object = New Object()
        Dim objstringlist As Object = New Object()
        Try
            ' The list is cleared before the lookups, so on failure the caller gets an empty or
            ' partly filled list, never stale entries.
            computerlist.Clear()

            ' The computer list is requested separately for each domain that
            ' GetDomainListForScanProfile returns for the profile.
            If GetDomainListForScanProfile(profilename, objstringDomainlist, objstringlist) Then

                If objstringDomainlist IsNot Nothing Then
                    For Each domainname As Object In objstringDomainlist
                        Dim objstringcomputernamelist As Object = New Object()
                        Dim objothers As Object = New Object()

                        GetComputerListForScanProfile(profilename, CStr(domainname), objstringcomputernamelist, objothers)
                        For Each item As String In objstringcomputernamelist
                            ' Each entry is "domain\computer", for example "CORP\PC1".
                            ' List.Contains compares case-sensitively, so only an exact repeat is
                            ' skipped.
                            If Not computerlist.Contains(domainname & "\" & item) Then
                                computerlist.Add(domainname & "\" & item)
                            End If

                        Next

                    Next

                End If
            End If

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetDomianComputerListView")
        End Try
    End Sub


#Region "Sets the action pane setting on SELLETO"
    ''' <summary>
    ''' Stores "Y" when the flag is True and "N" otherwise. UPDATE changes only an existing
    ''' ShowConfigPane row and inserts none if the row is missing.
    ''' </summary>
    Public Sub SetConfigPaneVisibleSetting(ByRef blnActionPaneAlertSetting As Boolean)
        Dim cnDBConnection As Object = Nothing
        Dim rsDBRecordSet As Object = Nothing

        Try
            cnDBConnection = CreateObject("ADODB.Connection")
            rsDBRecordSet = CreateObject("ADODB.Recordset")


            ' Exit Sub still runs the Finally block, which closes the recordset and the
            ' connection.
            If Not OpenConnection(cnDBConnection, GObj_DataHandler.DBName("Filter")) Then
                Exit Sub
            End If

            With cnDBConnection
                .Execute("Update tblCustomPropertySettings set [Property Value] = '" & IIf(blnActionPaneAlertSetting, "Y", "N") & "' WHERE [Property Name] = 'ShowConfigPane'", , adExecuteNoRecords)
            End With

            CloseConnection(cnDBConnection)


        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, "mGlob", "SetConfigPaneVisibleSetting")

        Finally
            CloseRecordset(rsDBRecordSet)
            CloseConnection(cnDBConnection)
        End Try
    End Sub

    ''' <summary>
    ''' Stores "B" when the value is 0 and "A" for any other value. InitializeEnumSettings reads "B"
    ''' as NetBrowser and every other value as ADSearch.
    ''' </summary>
    Public Sub SetEnumerationSetting(ByRef blnActionPaneAlertSetting As Integer)
        Dim cnDBConnection As Object = Nothing
        Dim rsDBRecordSet As Object = Nothing

        Try
            cnDBConnection = CreateObject("ADODB.Connection")
            rsDBRecordSet = CreateObject("ADODB.Recordset")


            If Not OpenConnection(cnDBConnection, GObj_DataHandler.DBName("Filter")) Then
                Exit Sub
            End If

            With cnDBConnection
                .Execute("Update tblCustomPropertySettings set [Property Value] = '" & IIf(blnActionPaneAlertSetting = 0, "B", "A") & "' WHERE [Property Name] = 'EnumMode'", , adExecuteNoRecords)
            End With

            CloseConnection(cnDBConnection)


        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, "mGlob", "SetConfigPaneVisibleSetting")

        Finally
            CloseRecordset(rsDBRecordSet)
            CloseConnection(cnDBConnection)
        End Try
    End Sub

#End Region

#Region "Gets the action pane setting on SELLETO"

    ''' <summary>
    ''' Scans every row of tblCustomPropertySettings. It copies the values of the ShowConfigPane and
    ''' EnumMode rows into the optional ByRef arguments, and if a name repeats, the last row read
    ''' wins. The result is True once at least one row has been read, so an empty table returns
    ''' False. An argument whose row is absent keeps the value it was passed in with.
    ''' </summary>
    Public Function GetConfigPaneSetting(Optional ByRef strShowActionPane As String = "", Optional ByRef strAutoHideMode As String = "") As Boolean
        Dim cnDBConnection As Object = Nothing
        Dim rsDBRecordSet As Object = Nothing
        Dim strPropertyName As Object

        Try


            cnDBConnection = CreateObject("ADODB.Connection")
            rsDBRecordSet = CreateObject("ADODB.Recordset")

            If Not OpenConnection(cnDBConnection, GObj_DataHandler.DBName("Filter")) Then
                Exit Function
            End If

            If OpenRecordSet(rsDBRecordSet, "Select * from tblCustomPropertySettings", cnDBConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic) Then
                Do While Not rsDBRecordSet.EOF
                    strPropertyName = rsDBRecordSet.Item("Property Name").Value
                    If strPropertyName = "ShowConfigPane" Then
                        strShowActionPane = CStr(rsDBRecordSet.Item("Property Value").Value)
                    ElseIf strPropertyName = "EnumMode" Then
                        strAutoHideMode = CStr(rsDBRecordSet.Item("Property Value").Value)
                    End If


                    rsDBRecordSet.MoveNext()
                    GetConfigPaneSetting = True
                Loop
                CloseRecordset(rsDBRecordSet)
            End If

            CloseConnection(cnDBConnection)

        Catch ex As Exception
            ' Values already copied into the ByRef arguments before the exception stay set, even
            ' though False is returned.
            GetConfigPaneSetting = False
        Finally
            CloseRecordset(rsDBRecordSet)
            CloseConnection(cnDBConnection)
        End Try
    End Function

#End Region

#Region " Initialize setting "
    ''' <summary>
    ''' Does nothing when GetConfigPaneSetting returns False, so EnumerationMode keeps its earlier
    ''' value. "Y" checks chkShowTip and also calls ShowEnumerationSettings; any other value
    ''' unchecks it. Both branches map the stored mode the same way, for example "A" gives ADSearch
    ''' and checks optAD.
    ''' </summary>
    Public Sub InitializeEnumSettings()
        Dim strShowActionPane As String = String.Empty
        Dim strStartupType As String = String.Empty
        Try
            If GetConfigPaneSetting(strShowActionPane, strStartupType) Then
                If IIf(strShowActionPane = "Y", True, False) Then
                    frmConfigurationSettings.chkShowTip.Checked = True
                    EnumerationMode = If(strStartupType = "B", EnumMode.NetBrowser, EnumMode.ADSearch)
                    ' The single-line If with Else If picks one option button. EnumerationMode was
                    ' just set to one of these two values, so exactly one is checked.
                    If EnumerationMode = EnumMode.NetBrowser Then frmConfigurationSettings.optNetBrowser.Checked = True Else If _
                    EnumerationMode = EnumMode.ADSearch Then frmConfigurationSettings.optAD.Checked = True

                    objADconnectionManager.ShowEnumerationSettings("enumeration")
                Else
                    frmConfigurationSettings.chkShowTip.Checked = False
                    EnumerationMode = If(strStartupType = "B", EnumMode.NetBrowser, EnumMode.ADSearch)
                    If EnumerationMode = EnumMode.NetBrowser Then frmConfigurationSettings.optNetBrowser.Checked = True Else If _
                    EnumerationMode = EnumMode.ADSearch Then frmConfigurationSettings.optAD.Checked = True

                End If
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "InitializeEnumSettings")
        End Try
    End Sub
#End Region

    Public Function ShowEvalMessageForServers(ByVal strDomainName As String) As Boolean
        Dim blnresult As Boolean = False

        Try
            If EnumerationMode = EnumMode.ADSearch Then
                If Not GB_FullVersion Then
                    If Not String.IsNullOrEmpty(strDomainName) Then
                    End If
                End If
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "ShowEvalMessageForServers")
        End Try

        Return blnresult
    End Function

    ''' <summary>
    ''' Maps a report tab name to the tables behind it. "Domains-Shares" is the only name that gives
    ''' three tables (tblDisk, tblDiskSecurity, tblOther). The result is typed Object, so callers
    ''' must cast it to a string array.
    ''' </summary>
    Public ReadOnly Property GetTables(ByVal tabname As String) As Object
        Get
            Dim strtable() As String = Nothing
            Select Case tabname
                Case "Domains-Summary"
                    ReDim strtable(0)
                    strtable(0) = "tblDomainSummary"
                    Exit Select
                Case "Domains-Trust"
                    ReDim strtable(0)
                    strtable(0) = "tblTrust"
                    Exit Select
                Case "Domains-Shares"
                    ReDim strtable(2)
                    strtable(0) = "tblDisk"
                    strtable(1) = "tblDiskSecurity"
                    strtable(2) = "tblOther"
                Case "Domains-Applications"
                    ReDim strtable(0)
                    strtable(0) = "tblApplicationSummary"

            End Select
            Return VB6.CopyArray(strtable)
        End Get
    End Property

    ''' <summary>
    ''' Uses only the text after the first hyphen, so "Hardware-Monitor Info" becomes "Monitor Info"
    ''' and maps to "[tblMonitorInfo]". With no hyphen, InStr gives 0 and Mid starts at position 1,
    ''' so the whole name is matched. The names returned here are bracketed, unlike those from
    ''' GetTables.
    ''' </summary>
    Public ReadOnly Property WMITables(ByVal tabname As String) As String()
        Get
            On Error GoTo err_GetWMITables


            Dim strtable() As String = Nothing
            Dim strtab As String = Mid(tabname, InStr(tabname, "-") + 1)
            Select Case strtab
                Case "Monitor Info"
                    ReDim strtable(0)
                    strtable(0) = "[tblMonitorInfo]"
                    Exit Select
                Case "Video Adapter Info"
                    ReDim strtable(0)
                    strtable(0) = "[tblVideoAdapterInfo]"
                Case "Summary"
                    ReDim strtable(0)
                    strtable(0) = "[tblCurrentStatus]"
            End Select
            Return CType(VB6.CopyArray(strtable), String())

' Reached only through On Error because the normal path returns before it. After logging, the
' getter returns Nothing.
err_GetWMITables:
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "WMITables")



        End Get
    End Property

End Module
