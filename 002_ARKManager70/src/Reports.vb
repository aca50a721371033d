' Supplies the report catalogue for the reporting UI and holds the state that other report code
' reads through properties. Fixed Select Case tables map report IDs such as "Report222" to
' descriptions and names, and build the "Title;ReportID" lists shown on each tab. The category of
' a report is worked out from the number in its ID, where 201 to 299 is category 2 and everything
' else is category 1. GetReportTitles reads the current tab from the data handler, so
' GObj_DataHandler must be set before that property is read. GetCriteriaDescription builds the
' filter header text, but only for report numbers below 200.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.io
Imports Microsoft.VisualBasic.Compatibility
Imports ValroTro.ADODB
Imports System.Data.SqlClient
<System.Runtime.InteropServices.ProgId("Reports_NET.Reports")>
Partial Public Class Reports
    ' Work Horse Class for Reports.

	' This is the common utility Class that provides various common Reporting functions
	' This class is generic in nature and contains methods for most of the reports

    Private MObj_DataHandler As DataHandler

    Private Const USER_AND_SHARE_ENUM_RESOURCE_NAME As String = "Enumerator"
    Private Const SAME_AS_PARENT As String = "Same as parent"
    ''' <summary>
    ''' These window handles and text box references are only stored and returned by the
    ''' Permissions… properties below. Nothing here checks them, so a zero or stale handle is passed
    ''' on unchanged.
    ''' </summary>
    Private lngStatusWndHandle As Integer
	Private lngFolderNameWndHandle As Integer
	Private txtFolderText As RichTextBox
	Private txtProcessingFolder As RichTextBox
    Private txtFolderText_PowerExport As TextBox
    Private txtProcessingFolder_PowerExport As TextBox
    Private txtCancelStatus As TextBox
    Private lngCancelWndHandle As Integer
    ''' <summary>
    ''' Late-bound connection manager, set only through the write-only ConnectionMGRObject property;
    ''' there is no getter to read it back.
    ''' </summary>
    Private objConnectionMGR As Object
    ''' <summary>
    ''' Credentials set and read as plain strings through ConnectAsUserName and
    ''' ConnectAsUserPassword; this class applies no checks or changes to them.
    ''' </summary>
    Private strConnectAsUserName As String
    Private strConnectAsUserPassword As String
    ''' <summary>
    ''' Backing field for EnumMode. The setter accepts any Integer without a range check.
    ''' </summary>
    Private iEnumMode As Integer

    ''' <summary>
    ''' Written only by PutUNCFolderPathName; each call replaces the previously stored path.
    ''' </summary>
    Private mstrUNCFolderPathName As String

    Property EnumMode() As Integer
        Get
            Return iEnumMode
        End Get
        Set(ByVal Value As Integer)
            iEnumMode = Value
        End Set
    End Property

    Property ConnectAsUserName() As String
        Get
            Return strConnectAsUserName
        End Get
        Set(ByVal Value As String)
            strConnectAsUserName = Value
        End Set
    End Property

    Property ConnectAsUserPassword() As String
        Get
            Return strConnectAsUserPassword
        End Get
        Set(ByVal Value As String)
            strConnectAsUserPassword = Value
        End Set
    End Property
    ''' <summary>
    ''' Write-only access to the stored UNC path. There is no matching getter in this class, so
    ''' callers cannot read the value back through it.
    ''' </summary>
    Public Sub PutUNCFolderPathName(ByVal strPath As String)
        mstrUNCFolderPathName = strPath
    End Sub

    ''' <summary>
    ''' Builds a LIKE clause that matches the given path anywhere within the named column. The
    ''' column defaults to "[Folder Path]", and callers can pass another field name for tables that
    ''' name the column differently.
    ''' </summary>
    Private Function GetUNCFolderPathNameSQLCondition(ByVal strFolderPathName As String, Optional ByVal strFolderPathFieldName As String = "[Folder Path]") As String
        'This function returns folder path SQL condition if valid strFolderPath value given
        On Error GoTo ErrHandler
        ' Starts as Nothing, so when modGlob.ISEmpty reports the path as empty the function
        ' returns Nothing, not an empty string. Callers must test for Nothing before appending the
        ' result to a WHERE clause.
        Dim strSQLCondition As String = Nothing
        If Not modGlob.ISEmpty(strFolderPathName) Then
            ' Example: a path of "Finance" yields "([Folder Path] like " & Quotes("%Finance%") &
            ' ")". The % wildcards on both sides let the path match as a substring of longer
            ' stored paths.
            strSQLCondition = "(" & strFolderPathFieldName & " like " & Quotes("%" & strFolderPathName & "%") & ")"
        End If
        GetUNCFolderPathNameSQLCondition = strSQLCondition
        Exit Function
' After logging, Resume Next continues at the statement after the one that failed. Because
' strSQLCondition has just been reset here, the function then returns Nothing, not a partly built
' clause.
ErrHandler:
        WriteToLog(Err.Number, Err.Description, "Reports", "GetUNCFolderPathNameSQLCondition")
        strSQLCondition = Nothing
        Resume Next
    End Function


    ''' <summary>
    ''' Write-only. Under Option Strict Off, any Object is accepted and converted to DataHandler at
    ''' run time, so passing a different type raises a cast error here. GetReportTitles dereferences
    ''' this field, so it must be set first.
    ''' </summary>
    Public WriteOnly Property GObj_DataHandler() As Object
        Set(ByVal Value As Object)
			MObj_DataHandler = Value
		End Set
	End Property

	''' <summary>
	''' Status window handle kept for permission-report progress display; it is only stored and
	''' returned here.
	''' </summary>
	Public Property PermissionsReportStatusWindowHandle() As Integer
		Get
			PermissionsReportStatusWindowHandle = lngStatusWndHandle
		End Get
        Set(ByVal Value As Integer)
            lngStatusWndHandle = Value
        End Set
    End Property
    Public Property PermissionsReportFolderNameWindowHandle() As Integer
        Get
            PermissionsReportFolderNameWindowHandle = lngFolderNameWndHandle
        End Get
        Set(ByVal Value As Integer)
            lngFolderNameWndHandle = Value
        End Set
    End Property
    ''' <summary>
    ''' Stores the caller's RichTextBox reference itself, not a copy, so text written through it
    ''' appears on the caller's control.
    ''' </summary>
    Public Property PermissionReportFolderTexbox() As RichTextBox
        Get
            PermissionReportFolderTexbox = txtFolderText
        End Get
        Set(ByVal Value As RichTextBox)
            txtFolderText = Value
        End Set
	End Property

	Public Property PermissionReportFolderProcessingTexbox() As RichTextBox
		Get
			PermissionReportFolderProcessingTexbox = txtProcessingFolder
		End Get
		Set(ByVal Value As RichTextBox)
			txtProcessingFolder = Value
		End Set
	End Property
    ''' <summary>
    ''' The PowerExport variants hold plain TextBox controls instead of RichTextBox. This lets a
    ''' form built from simple text boxes supply the same folder and processing display.
    ''' </summary>
    Public Property PermissionReportFolderTexbox_PowerExport() As TextBox
        Get
            PermissionReportFolderTexbox_PowerExport = txtFolderText_PowerExport
        End Get
        Set(ByVal Value As TextBox)
            txtFolderText_PowerExport = Value
        End Set
    End Property

    Public Property PermissionReportFolderProcessingTexbox_PowerExport() As TextBox
        Get
            PermissionReportFolderProcessingTexbox_PowerExport = txtProcessingFolder_PowerExport
        End Get
        Set(ByVal Value As TextBox)
            txtProcessingFolder_PowerExport = Value
        End Set
    End Property
    Public Property PermissionsReportCancelWindowHandle() As Integer
        Get
            PermissionsReportCancelWindowHandle = lngCancelWndHandle
        End Get
        Set(ByVal Value As Integer)
            lngCancelWndHandle = Value
        End Set
    End Property
    ''' <summary>
    ''' Cancel-status text box reference, paired with PermissionsReportCancelWindowHandle above;
    ''' both are only stored and returned.
    ''' </summary>
    Public Property PermissionReportCancel() As TextBox
        Get
            PermissionReportCancel = txtCancelStatus
        End Get
        Set(ByVal Value As TextBox)
            txtCancelStatus = Value
        End Set
    End Property

    ''' <summary>
    ''' Typed as String, not Integer like the other handles; the value is stored in
    ''' _ParentWindowHandle unchanged.
    ''' </summary>
    Public Property CurrentWindowHandle() As String
        Get
            CurrentWindowHandle = _ParentWindowHandle
        End Get
        Set(ByVal Value As String)
            _ParentWindowHandle = Value
        End Set
    End Property

    ''' <summary>
    ''' Accepts any object with no type check, because the field is late-bound and members are
    ''' resolved only when they are called.
    ''' </summary>
    Public WriteOnly Property ConnectionMGRObject() As Object
        Set(ByVal Value As Object)
            objConnectionMGR = Value
        End Set
    End Property

    ''' <summary>
    ''' Default indexer, so reports("Report3") returns the description. The match is an exact string
    ''' comparison, and any unknown ID returns "". The return type is left unspecified and so is
    ''' Object under Option Strict Off. The IDs here must stay in step with GetReportTitles and
    ''' GetReportName.
    ''' </summary>
    Default Public ReadOnly Property GetReportDescription(ByVal strReportID As String)
        Get
            'Purpose:   Gets the description for the corresponding report ID.
            '
            'Inputs:    strreportid
            '           The report's ID whose description is to be returned.
            '
            'Returns:   The Description of the report.
            '
            'Calls:     None
            '
            Select Case strReportID
                Case "Report1"
                    Return "This report lists the trusted and trusting domains."
                Case "Report2"
                    Return "This report lists all servers with their OS Type, Server Type, Service Pack and Build Number."
                Case "Report3"
                    Return "This report lists all servers with the installed Windows Operating System."
                Case "Report4"
                    Return "This report lists all Domain Controllers (PDC and BDC)."
                Case "Report5"
                    Return "This report lists all Servers running with IIS, Exchange Server and SQL Server."
                Case "Report6"
                    Return "This report lists all Servers running with TCP/IP,FTP and Telnet services."
                Case "Report7"
                    Return "This report list all Servers that have AUDITING Enabled or Disabled."
                Case "Report8"
                    Return "This report lists all Built-in and Custom User accounts, and Local and Global Group accounts in a machine."
                Case "Report9"
                    Return "This report lists all Built-in and Custom User accounts in a machine."
                Case "Report10"
                    Return "This report lists all Local and Global Group accounts in a machine."
                Case "Report11"
                    Return "This report lists all Built-in and Custom User accounts that are Disabled or Active."
                Case "Report12"
                    Return "This report lists all Built-in and Custom User accounts that are locked-out or not locked-out."
                Case "Report13"
                    Return "This report lists all Built-in and Custom User accounts with their password settings (Password never expires, User must change password at next logon and User cannot change password)."
                ' "Report114" is the key used for this report in the description, title and name
                ' tables and in GetCriteriaDescription. Renaming it in one place breaks the lookup
                ' in the others.
                Case "Report114"
                    Return "This report lists the User and Group accounts that belong to a Built-in or Custom Group."
                Case "Report15"
                    Return "This report lists all User and Group accounts with their Log on rights (Log on locally, Log on as a service and Log on as a batch job)."
                Case "Report16"
                    Return "This report lists all shares with their Path, Maximum Uses and comment."
                Case "Report17"
                    Return "This report lists all shares with their corresponding permissions."
                Case "Report301"
                    Return "This report lists all machines with their currently logged on User account."
                Case "Report302"
                    Return "This report lists all machines with their shared Printers."
                Case "Report303"
                    Return "This report lists all machines with their logical drives and their size."
                Case "Report304"
                    Return "This report lists all scheduled tasks in a machine."
                Case "Report305"
                    Return "This report lists all installed applications in a machine."
                Case "Report318"
                    Return "This report lists the privileges assigned for all accounts in a machine."
                Case "Report222"
                    Return "This report lists the folder permissions assigned to a specific user/group account."
                Case "Report224"
                    Return "This report lists the effective permissions assigned to a specific user/group account for a set of folders."
                Case "Report225"
                    Return "This report lists the effective permissions assigned to a specific user/group account for files available in a set of folders."
                Case "Report211"
                    Return "This report lists the permissions assigned to a specific folder."
                Case "Report213"
                    Return "This report lists the permissions (explicit and inherit) assigned to the users for a set of folders."
                Case "Report214"
                    Return "This report lists the effective permissions for users and groups assigned to set of folders."
                Case "Report215"
                    Return "This report lists the effective permissions for users and groups assigned to files available in a set of folders."
                Case "Report223"
                    Return "This report lists the file permissions assigned to a specific user/group account."
                Case "Report212"
                    Return "This report lists the permissions assigned to files under a specific folder."
                ' Unknown IDs, including the wrong case of a known ID, fall through to an empty
                ' description.
                Case Else

                    Return ""

            End Select

        End Get

    End Property
    ''' <summary>
    ''' Returns four fixed category names. The array is rebuilt and copied on every call, so a
    ''' caller that changes the result does not affect later calls.
    ''' </summary>
    ReadOnly Property GetReportCategories() As String()
        Get
            Dim strReportCategories() As String
            ReDim strReportCategories(3)
            strReportCategories(0) = "Permissions"
            strReportCategories(1) = "Shares and Resources"
            strReportCategories(2) = "Users and Groups"
            strReportCategories(3) = "Domains"
            GetReportCategories = VB6.CopyArray(strReportCategories)

        End Get
    End Property

    ''' <summary>
    ''' Each entry is "DisplayName;CategoryID", to be split on the semicolon. ID 1 groups the first
    ''' three categories and ID 2 is Permissions, matching GetReportCategoryNamesForID and the
    ''' numeric rule in GetReportCategoryIDForReport.
    ''' </summary>
    ReadOnly Property GetDisplayNameOfReportCategories() As String()
        Get
            Dim strSubCategory() As String
            '--------------------------------------------------------------------
            ' Procedure:   GetDisplayNameOfReportCategories
            ' Description: This function will return Name and Category ID in string format
            '              use correct case for Name and derive cat id from case itself
            '--------------------------------------------------------------------
            ReDim strSubCategory(1)
            strSubCategory(0) = "Domains, Users and Groups and Shares and Resources;1"
            strSubCategory(1) = "Permissions;2"

            GetDisplayNameOfReportCategories = VB6.CopyArray(strSubCategory)

        End Get
    End Property

    ''' <summary>
    ''' Derives the category only from the number in the ID, not from any table. For example,
    ''' "Report222" gives 222, which is inside 201–299 and so returns 2, while "Report305" gives 305
    ''' and returns 1.
    ''' </summary>
    ReadOnly Property GetReportCategoryIDForReport(ByVal strReportID As String) As Short
        Get
            Dim lngReportID As Short
            '--------------------------------------------------------------------
            ' Procedure:   GetReportCategoryIDForReport
            ' Description: This function will return the category ID of a given report ID
            '              calculated from the ReportID value irrespective of the selected category
            '--------------------------------------------------------------------

            GetReportCategoryIDForReport = 0
            ' CShort throws when the text left after removing "Report" is not numeric, or when it
            ' is above 32767. There is no error handler here, so that exception reaches the
            ' caller.
            lngReportID = CShort(Replace(strReportID, "Report", ""))
            ' Both bounds are exclusive, so IDs 200 and 300 fall into category 1. "Report114" and
            ' "Report318" also give 1, which matches their listing under the non-Permissions tabs.
            If (lngReportID > 200 And lngReportID < 300) Then
                GetReportCategoryIDForReport = 2
            Else
                GetReportCategoryIDForReport = 1
            End If

        End Get
    End Property

    ReadOnly Property GetReportCategoryNamesForID(ByVal iCategoryID As Short) As String()
        Get
            'Purpose:   Gets the Report SubCategories for the corresponding report CategoryID.
            '
            'Inputs:    iCategoryID
            '           The report's CategoryID whose subcategories are returned.
            '
            'Returns:   The array of SubCategories.
            '
            'Calls:     None
            '
            Dim strSubCategory() As String
            ' Any ID other than 1 or 2 leaves strSubCategory unassigned before it is copied, so
            ' callers should pass only the IDs from GetDisplayNameOfReportCategories.
            Select Case iCategoryID
                Case 1
                    ReDim strSubCategory(2)
                    strSubCategory(0) = "Domains"
                    strSubCategory(1) = "Users and Groups"
                    strSubCategory(2) = "Shares and Resources"
                Case 2
                    ReDim strSubCategory(0)
                    strSubCategory(0) = "Permissions"

            End Select
            Return VB6.CopyArray(strSubCategory)
        End Get
    End Property

    ReadOnly Property GetReportTitles() As String()
        Get
            'Purpose:   Returns array containing Report Titles and ID appended
            '           against the current tab being viewed.e.g "List of Windows Servers:Report3".
            '           ID is used to identify which report to fire from MainGui.
            '
            'Inputs:    None
            '
            'Returns:   Array of Strings.
            '
            'Calls:     None
            '
            Dim strTitles() As String
            With MObj_DataHandler
                ' Removes the "Reports-" prefix from the handler's current tab, so
                ' "Reports-Permissions" becomes "Permissions". The remaining text must equal one
                ' of the case labels exactly, or no titles are built.
                Select Case Replace(.GStr_Tab, "Reports-", "")
                    Case "Domains"
                        ReDim strTitles(6)
                        ' Each entry is "Title;ReportID". The title text before the semicolon is
                        ' the same string GetReportName returns for that ID, so the two tables
                        ' must be edited together.
                        strTitles(0) = "List of trusted and trusting domains;Report1"
                        strTitles(1) = "List of machines with their OS and service pack;Report2"
                        strTitles(2) = "List of Windows Servers;Report3"
                        strTitles(3) = "List of Domain Controllers;Report4"
                        strTitles(4) = "List of Application Servers (IIS, Exchange Server, SQL Server etc.);Report5"
                        strTitles(5) = "List of machines that run TCPIP services (FTP, telnet etc.);Report6"
                        strTitles(6) = "List of machines that have auditing enabled (or disabled);Report7"
                    Case "Users and Groups"
                        ReDim strTitles(9)
                        strTitles(0) = "List of Users and Groups;Report8"
                        strTitles(1) = "List of User accounts;Report9"
                        strTitles(2) = "List of Local and Global groups;Report10"
                        strTitles(3) = "List of disabled user accounts;Report11"
                        strTitles(4) = "List of locked-out user accounts;Report12"
                        strTitles(5) = "Password settings of all user accounts (Password never expires etc.);Report13"
                        strTitles(6) = "Members of Local Administrators group;Report114"
                        strTitles(7) = "Log on rights assigned for all accounts (Log on locally etc.);Report15"
                        ' The 300-series reports sit under Users and Groups and under Shares and
                        ' Resources. Their numbers give category 1 in
                        ' GetReportCategoryIDForReport, which is the combined display category
                        ' containing those tabs.
                        strTitles(8) = "List of currently logged on users;Report301"
                        strTitles(9) = "Privileges assigned for all accounts;Report318"
                    Case "Shares and Resources"
                        ReDim strTitles(5)
                        strTitles(0) = "List of Shares;Report16"
                        strTitles(1) = "List of Shares with permissions;Report17"
                        strTitles(2) = "List of printers;Report302"
                        strTitles(3) = "List of machines with their logical drives and their size;Report303"
                        strTitles(4) = "List of scheduled tasks;Report304"
                        strTitles(5) = "List of applications installed in a machine;Report305"
                    ' Every Permissions ID listed here lies between 211 and 225, which the numeric
                    ' rule maps to category 2. A new permissions report needs a number from 201 to
                    ' 299 to be categorised with them.
                    Case "Permissions"
                        ReDim strTitles(8)
                        strTitles(0) = "List of permissions for specific users and groups on folders;Report222"
                        strTitles(1) = "List of permissions for folders;Report211"
                        strTitles(2) = "List of permissions for specific users and groups on files;Report223"
                        strTitles(3) = "List of permissions for files;Report212"
                        strTitles(4) = "List of all permissions for folders (Inherited & Explicit);Report213"
                        strTitles(5) = "List of effective permissions for users and groups on folders;Report214"
                        strTitles(6) = "List of effective permissions for users and groups on files;Report215"
                        strTitles(7) = "List of effective permissions for specific users and groups on folders;Report224"
                        strTitles(8) = "List of effective permissions for specific users and groups on files;Report225"

                End Select
            End With
            ' If the tab matched no case, strTitles is still unassigned when it is copied, so
            ' callers get no titles for an unknown tab.
            Return VB6.CopyArray(strTitles)
        End Get
    End Property
    ''' <summary>
    ''' Returns only the title part of the GetReportTitles entries, without the ";ReportID" suffix;
    ''' an unknown ID returns "". Like the default property, its return type is Object.
    ''' </summary>
    ReadOnly Property GetReportName(ByVal strReportID As String)
        Get
            Select Case strReportID
                Case "Report1"
                    Return "List of trusted and trusting domains"
                Case "Report2"
                    Return "List of machines with their OS and service pack"
                Case "Report3"
                    Return "List of Windows Servers"
                Case "Report4"
                    Return "List of Domain Controllers"
                Case "Report5"
                    Return "List of Application Servers (IIS, Exchange Server, SQL Server etc.)"
                Case "Report6"
                    Return "List of machines that run TCPIP services (FTP, telnet etc.)"
                Case "Report7"
                    Return "List of machines that have auditing enabled (or disabled)"
                Case "Report8"
                    Return "List of Users and Groups"
                Case "Report9"
                    Return "List of User accounts"
                Case "Report10"
                    Return "List of Local and Global groups"
                Case "Report11"
                    Return "List of disabled user accounts"
                Case "Report12"
                    Return "List of locked-out user accounts"
                Case "Report13"
                    Return "Password settings of all user accounts (Password never expires etc.)"
                Case "Report114"
                    Return "Members of Local Administrators group"
                Case "Report15"
                    Return "Log on rights assigned for all accounts (Log on locally etc.)"
                Case "Report16"
                    Return "List of Shares"
                Case "Report17"
                    Return "List of Shares with permissions"
                Case "Report301"
                    Return "List of currently logged on users"
                Case "Report302"
                    Return "List of printers"
                Case "Report303"
                    Return "List of machines with their logical drives and their size"
                Case "Report304"
                    Return "List of scheduled tasks"
                Case "Report305"
                    Return "List of applications installed in a machine"
                Case "Report318"
                    Return "Privileges assigned for all accounts"
                Case "Report222"
                    Return "List of permissions for specific users and groups on folders"
                Case "Report211"
                    Return "List of permissions for folders"
                Case "Report213"
                    Return "List of all permissions for folders (Inherited & Explicit)"
                Case "Report223"
                    Return "List of permissions for specific users and groups on files"
                Case "Report212"
                    Return "List of permissions for files"

                Case "Report214"
                    Return "List of effective permissions for users and groups on folders"
                Case "Report215"
                    Return "List of effective permissions for users and groups on files"
                Case "Report224"
                    Return "List of effective permissions for specific users and groups on folders"
                Case "Report225"
                    Return "List of effective permissions for specific users and groups on files"

                Case Else
                    Return ""
            End Select
        End Get
    End Property

    ''' <summary>
    ''' The parameters are untyped, so the criteria arrays are read late-bound. The result is a text
    ''' such as "( Domains = &lt;A&gt; OR Domains = &lt;B&gt; )", with an optional " AND ( … )"
    ''' group for the second list. Each value is passed through Quotes before it is added.
    ''' </summary>
    ReadOnly Property GetCriteriaDescription(ByVal strReportID, ByVal varCriteria1, Optional ByVal varCriteria2 = Nothing, Optional ByVal blnDefaultCriteria = True) As String
        Get
            'Purpose:   Returns the Header line for the file being generated.
            '
            'Inputs:    strreportid    :Report's ID
            '           varcriteria1   :Array of criteria ids and values for the list box 1 controls
            '           varcriteria2   :Array of criteria ids and values for the list box 1 controls
            '           booldefault    :Boolean that indicates whether check boxes are used in list
            '
            'Returns:   String
            '
            'Calls:     GetCriteria1Caption
            '           GetCriteria2Caption
            '
            Dim strCriteria1Caption, strCriteria2Caption As String
            Dim i, lb1, lb2 As Short
            Dim txtDesc As String = ""
            Dim strConnector As String
            Dim intReportNum As Short
            ' The numeric part of the ID decides whether any text is built. A non-numeric suffix
            ' makes CShort throw before anything is returned.
            intReportNum = CShort(Replace(CStr(strReportID), "Report", ""))
            ' Reports numbered 200 or above skip the whole block and return "".
            If intReportNum < 200 Then 'Description only for Phase1 Reports
                ' With default criteria both upper bounds are 0, so only element 0 of each array
                ' is described, even if the arrays hold more.
                If blnDefaultCriteria Then
                    lb1 = 0
                    lb2 = 0
                Else
                    ' A Nothing array leaves its bound at 0. The first loop still reads
                    ' varCriteria1(0), so varCriteria1 must hold at least one element in every
                    ' case.
                    If Not IsNothing(varCriteria1) Then lb1 = UBound(varCriteria1)
                    If Not IsNothing(varCriteria2) Then lb2 = UBound(varCriteria2)
                End If
                If strReportID = "Report1" Then
                    strCriteria1Caption = "Domains:"
                Else
                    strCriteria1Caption = GetCriteria1Caption
                End If
                ' Drops the last character of the caption, so "Domains:" becomes "Domains". An
                ' empty caption would give Left a negative length and throw.
                strCriteria1Caption = Left(strCriteria1Caption, Len(strCriteria1Caption) - 1)
                txtDesc = txtDesc & "("
                ' Report2 joins its first-list values with AND; every other report joins them with
                ' OR.
                If strReportID <> "Report2" Then
                    strConnector = " OR"
                Else
                    strConnector = " AND"
                End If

                'Filter criteria
                For i = 0 To lb1
                    ' Appends " Caption = <quoted value>" followed by the connector for each
                    ' value. The loop always leaves one extra connector at the end.
                    txtDesc = txtDesc & " " & strCriteria1Caption & " = " & Quotes(varCriteria1(i)) & strConnector
                Next
                ' Removes that trailing connector by its exact length (3 for " OR", 4 for " AND").
                ' Example: for Report1 with values A and B, the text becomes "( Domains = <A> OR
                ' Domains = <B> )".
                txtDesc = Left(txtDesc, Len(txtDesc) - Len(strConnector)) & " )"
                ' The second group is added only when a second criteria array was passed. Its
                ' values are always joined with OR, whichever report this is.
                If Not IsNothing(varCriteria2) Then
                    strCriteria2Caption = GetCriteria2Caption
                    strCriteria2Caption = Left(strCriteria2Caption, Len(strCriteria2Caption) - 1)
                    txtDesc = txtDesc & " AND ("
                    ' For Report114 each second-list value loses its first two characters through
                    ' Mid(value, 3), so "xxAdmins" is shown as "Admins"; other reports use the
                    ' value as given.
                    If strReportID <> "Report114" Then
                        For i = 0 To lb2
                            txtDesc = txtDesc & " " & strCriteria2Caption & " = " & Quotes(varCriteria2(i)) & " OR"
                        Next
                    Else
                        For i = 0 To lb2
                            txtDesc = txtDesc & " " & strCriteria2Caption & " = " & Quotes(Mid(varCriteria2(i), 3)) & " OR"
                        Next
                    End If
                    ' Trims only the two letters "OR", which leaves the preceding space in place.
                    ' The group therefore ends with two spaces before ")", as in "= <B>  )".
                    txtDesc = Left(txtDesc, Len(txtDesc) - 2) & " )"
                End If
            End If
            'Phase1
            GetCriteriaDescription = txtDesc
        End Get
    End Property
End Class
