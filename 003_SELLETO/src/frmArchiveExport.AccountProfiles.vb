' Gathers user and group accounts from a list of servers, shows them in the account grid filtered
' by account type, and reads a saved profile choice for a report.
' CollectAllUserAndGroupAccountsForProfile labels the shared GObj_DataHandler as the Reports
' user-group enumeration, then passes the bare host names to an Enumerator.
' LoadAvailableAccountsToListView_Profile turns the checked type boxes into a SQL list and hands
' it to LoadAllAccountsListToListView_Profile, which queries tblAllAccounts into dgAccountList.
' LoadSelectedProfileForObjectEnum returns its results through ByRef arguments.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Partial Friend Class frmArchiveExport
    Inherits System.Windows.Forms.Form

    Enum BuiltinReportCategoryEnum
        BuiltinReportCategory_Unknown = 0
        BuiltinReportCategory_DOMAIN_USER_RESOURCE_REPORTS = 1
        BuiltinReportCategory_PERMISSIONS_REPORTS = 2
    End Enum

    Private Sub CollectAllUserAndGroupAccountsForProfile(ByVal ServerList As List(Of String))

        Dim objEnum As Object

        Dim i As Int16

        Dim serverListArray() As String = Nothing

        Dim strServerName, strHostName As String

        strHostName = String.Empty

        GObj_DataHandler.gstr_resource = "Reports"
        GObj_DataHandler.GStr_Tab = "Reports-Enumeration-UserGroups"

        objEnum = New ARKManager70.Enumerator
        objEnum.GObj_DataHandler = GObj_DataHandler

        i = 0

        ' With an empty list no array is sized and the Collect block below is skipped, so nothing
        ' is enumerated.
        If ServerList.Count > 0 Then
            ReDim serverListArray(ServerList.Count - 1)
        End If

        If ServerList.Count > 0 Then
            For Each strItem As String In ServerList
                strHostName = strItem
                strServerName = strHostName
                ' Only the text up to the first backslash is removed, so "CORP\SRV01" becomes
                ' "SRV01" (InStr gives 5, Mid starts at 6).
                If InStr(strServerName, "\") <> 0 Then
                    strServerName = Mid(strServerName, InStr(strServerName, "\") + 1)
                End If
                serverListArray(i) = strServerName
                i = i + 1
            Next strItem
            GObj_DataHandler.CheckDB("Enumerator")
            objEnum.Collect(serverListArray, False)
        End If

        objEnum = Nothing
        serverListArray = Nothing

    End Sub

    Private Sub LoadAvailableAccountsToListView_Profile(ByRef objListView As ListView, ByRef ServerList As List(Of String), ByRef strDBName As String)
        ' Errors are suppressed, so a failed query still runs the button update and row selection
        ' below.
        On Error Resume Next
        Dim intCount As Integer
        Dim strFilter As String

        ' Builds a quoted, comma-separated list; User is a fixed literal while the two group types
        ' use their checkbox captions as the stored type values.
        strFilter = ""
        If chkUser.CheckState = System.Windows.Forms.CheckState.Checked Then
            strFilter = strFilter & "'User'" & ","
        End If
        If chkGlobalGroup.CheckState = System.Windows.Forms.CheckState.Checked Then
            strFilter = strFilter & "'" & chkGlobalGroup.Text & "',"
        End If
        If chkLocalGroup.CheckState = System.Windows.Forms.CheckState.Checked Then
            strFilter = strFilter & "'" & chkLocalGroup.Text & "',"
        End If
        ' Drops the trailing comma, e.g. "'User','X'," becomes "'User','X'"; with nothing checked
        ' the filter stays empty and the type clause is left out.
        If (Not ISEmpty(strFilter)) Then
            strFilter = VB.Left(strFilter, Len(strFilter) - 1)
        End If

        LoadAllAccountsListToListView_Profile(dgAccountList, ServerList, strFilter, strDBName)
        EnableAddRemoveAccountButtons()

        intCount = dgAccountList.Rows.Count
        ' Preselects the first row only when the query returned rows.
        If (intCount > 0) Then
            dgAccountList.Rows(0).Selected = True
        End If
    End Sub

    Public Sub LoadAllAccountsListToListView_Profile(ByRef objgrdview As DataGridView, ByRef Servernames As List(Of String), ByRef strFilter As String, ByRef strDBName As String)
        On Error Resume Next
        Dim cmd As ADODB.OleDb.OleDbDataAdapter
        Dim conn As ADODB.OleDb.OleDbConnection
        Dim ds As DataSet
        Dim strSQL As String
        Dim ServerNames_InClause As String

        ServerNames_InClause = String.Empty
        ' Each name is prefixed with "\\" and its single quotes are doubled, so SRV01 becomes
        ' '\\SRV01' and O'Hara becomes '\\O''Hara'.
        For Each svr As String In Servernames
            ServerNames_InClause = ServerNames_InClause & "'\\" & Replace(svr, "'", "''") & "',"
        Next svr

        If (Not ISEmpty(ServerNames_InClause)) Then
            ServerNames_InClause = VB.Left(ServerNames_InClause, Len(ServerNames_InClause) - 1)
        End If

        ' Without a type filter the query also has no ORDER BY, so row order is whatever the
        ' database returns.
        If (ISEmpty(strFilter)) Then
            strSQL = "Select distinct " & "[Account Name],[Account Type] from [tblAllAccounts] where [ServerName] in ( " & ServerNames_InClause & ")"
        Else
            strSQL = "Select distinct " & "[Account Name],[Account Type] from [tblAllAccounts] where [ServerName] in (" & ServerNames_InClause & ")  And [Account Type] in (" & strFilter & ") order by [Account Name]"
        End If

        conn = Nothing
        cmd = Nothing
        ' Clearing the source first leaves the grid empty if the connection cannot be opened.
        objgrdview.DataSource = Nothing

        If (OpenOLEDBConnection(conn, strDBName)) Then
            cmd = New ADODB.OleDb.OleDbDataAdapter(strSQL, conn)
            ds = New DataSet
            cmd.Fill(ds, "ResultTable")

            objgrdview.DataSource = ds.Tables("ResultTable")
        End If
        ' Runs whether or not the open succeeded, so the helper is relied on to handle an unopened
        ' connection.
        CloseOLEDBConnection(conn)
    End Sub

    ''' <summary>
    ''' Reads tblHostsListForObjectEnum in the TempScheduleInfo database for one report name and
    ''' object type. If several rows match, the last one read wins. If none match, both ByRef
    ''' outputs keep their incoming values.
    ''' </summary>
    Private Sub LoadSelectedProfileForObjectEnum(ByRef hostoption As Integer, ByVal strReportName As String, ByVal strEnumObjectType As String, ByRef strProfileName As String)

        Dim rs As Object
        Dim xConn As Object
        Dim strSQL As String
        Dim EOFFlag As Boolean
        Dim boolOpenedSuccessfully As Boolean

        xConn = Nothing
        rs = Nothing

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        xConn = CreateObject("ADODB.Connection")
        strSQL = "Select distinct * from tblHostsListForObjectEnum where " & "[Report Name] = " & Quotes(strReportName) & " And " & "[Enum Object Type] = " & Quotes(strEnumObjectType)

        boolOpenedSuccessfully = OpenConnection(xConn, GObj_DataHandler.DBName("TempScheduleInfo"))

        If boolOpenedSuccessfully = True Then

            rs = CreateObject("ADODB.Recordset")
            boolOpenedSuccessfully = OpenRecordSet(rs, strSQL, xConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)

            If boolOpenedSuccessfully = True Then

                EOFFlag = rs.EOF
                While Not rs.EOF
                    ' NULL columns map to an empty profile name and a host option of 0 rather than
                    ' raising an error.
                    If IsDBNull(rs("ProfileName").Value) = False Then
                        strProfileName = CStr(rs("ProfileName").Value)
                    Else
                        strProfileName = ""
                    End If

                    If IsDBNull(rs("HostOption").Value) = False Then
                        hostoption = rs("HostOption").Value
                    Else
                        hostoption = 0
                    End If
                    rs.MoveNext()
                End While

                CloseRecordset(rs, True)
            End If

            CloseConnection(xConn)
        End If

        ' Passing 0 to the Win32 LockWindowUpdate call releases any window-drawing lock before the
        ' cursor is restored.
        LockWindowUpdate(0)

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub txtUsersListServerName_TextChanged(sender As Object, e As EventArgs) Handles txtUsersListServerName.TextChanged
        ' Next is enabled only when the server box contains something other than whitespace.
        If String.IsNullOrEmpty(txtUsersListServerName.Text.Trim) Then
            cmdNext.Enabled = False
        Else
            cmdNext.Enabled = True
        End If
    End Sub
End Class
