' Maps a report identifier to the database tables it reads, the tab-separated column header for
' its grid, and a set of yes/no flags telling the caller which selection lists and criteria the
' report needs. The two properties take the identifier from MObj_DataHandler.GStr_Tab with the
' "Reports-" prefix removed, so that field must name the active report before either property is
' read. The functions instead take the bare identifier, such as "Report222", as an argument.
' GetDelCondition adds a filter clause for the reports that share the user table. An identifier
' that matches no case raises no error: Tables yields Nothing, and GetGridHeader and
' GetDelCondition yield an empty string.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports System
Imports System.IO
Partial Public Class Reports

    ''Private members to store reports properties

    Public ReadOnly Property Tables() As String()
        Get
            ' The tab name arrives as, for example, "Reports-Report16", and Replace strips it to
            ' "Report16" before matching. An unmatched name leaves Tables unassigned, so the
            ' property returns Nothing and callers must check for that before indexing the array.
            Select Case Replace(MObj_DataHandler.GStr_Tab, "Reports-", "") 'name of the tavctivepage
                Case "Report1"
                    Tables = VB6.CopyArray(New String() {"tblTrust"})
                Case "Report2"
                    Tables = VB6.CopyArray(New String() {"tblOSDetails"})
                Case "Report3"
                    Tables = VB6.CopyArray(New String() {"tblDomainMaster"})
                Case "Report4"
                    ' Report4 reads the same table as Report3; the two differ only in the grid
                    ' columns built by GetGridHeader.
                    Tables = VB6.CopyArray(New String() {"tblDomainMaster"})
                Case "Report5"
                    Tables = VB6.CopyArray(New String() {"tblAppServers"})
                Case "Report6"
                    Tables = VB6.CopyArray(New String() {"tblService"})
                Case "Report7"
                    Tables = VB6.CopyArray(New String() {"tblAudit"})
                ' These eight identifiers all read tblUser. GetDelCondition adds a ReportID filter
                ' for exactly this list, so the two lists must be changed together.
                Case "Report8", "Report9", "Report10", "Report11", "Report12", "Report13", "Report114", "Report15"
                    Tables = VB6.CopyArray(New String() {"tblUser"})
                Case "Report16"
                    Tables = VB6.CopyArray(New String() {"tblShare"})
                Case "Report17"
                    Tables = VB6.CopyArray(New String() {"tblShareSecurity"})
                Case "Report222"
                    ' Hyphenated table names are wrapped in square brackets so they can stand as
                    ' identifiers in SQL text. Each case from here through Report225 returns two
                    ' tables, and these nine identifiers are the ones
                    ' IsSharesListSelectionRequired returns True for.
                    Tables = VB6.CopyArray(New String() {"[tblUserGroups-Folders]", "[tblUserGroups-FolderSecurity]"})
                Case "Report211"
                    Tables = VB6.CopyArray(New String() {"[tblFolders-UserGroups]", "[tblFolders-UserGroups-FolderSecurity]"})
                Case "Report223"
                    Tables = VB6.CopyArray(New String() {"[tblUserGroups-Files]", "[tblUserGroups-FileSecurity]"})
                Case "Report212"
                    Tables = VB6.CopyArray(New String() {"[tblFiles-UserGroups]", "[tblFiles-UserGroups-FileSecurity]"})
                Case "Report213"
                    Tables = VB6.CopyArray(New String() {"[tblFolders-Users-FolderPermissions]", "[tblFolders-User-FolderPermissionsSecurity]"})
                Case "Report214"
                    Tables = VB6.CopyArray(New String() {"[tblFolders-Users-EffectivePermissions]", "[tblFolders-User-EffectivePermissionsSecurity]"})
                Case "Report224"
                    Tables = VB6.CopyArray(New String() {"[tblFolders-Specific-EffectivePermissions]", "[tblFolders-Specific-EffectivePermissionsSecurity]"})
                Case "Report215"
                    Tables = VB6.CopyArray(New String() {"[tblFiles-Users-EffectivePermissions]", "[tblFiles-User-EffectivePermissionsSecurity]"})
                Case "Report225"
                    Tables = VB6.CopyArray(New String() {"[tblFiles-Specific-EffectivePermissions]", "[tblFiles-Specific-EffectivePermissionsSecurity]"})
                Case "Report301" 'active users
                    Tables = VB6.CopyArray(New String() {"tblLoggedOnUsers"})
                Case "Report302"
                    Tables = VB6.CopyArray(New String() {"tblPrinter"})
                Case "Report303" ' infra drives
                    Tables = VB6.CopyArray(New String() {"tblDrive"})
                Case "Report304" ' infra scheduled tasks
                    Tables = VB6.CopyArray(New String() {"tblScheduledTasks"})
                Case "Report305" ' infra installed apps
                    Tables = VB6.CopyArray(New String() {"tblInstalledApps"})
                Case "Report318" ' infra local admins.
                    Tables = VB6.CopyArray(New String() {"tblPrivileges"})
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Builds the header as one string in which every column title is preceded by vbTab, so the
    ''' string starts with a tab. For Report3, splitting on vbTab gives an empty first field
    ''' followed by "Domain", "Server Name" and "OS Type".
    ''' </summary>
    Public ReadOnly Property GetGridHeader() As String
        Get
            Dim strColHeading As String
            Dim strColDisplay As String
            Dim strAttributes() As String

            Select Case Replace(MObj_DataHandler.GStr_Tab, "Reports-", "") 'name of the tavctivepage
                Case "Report1"
                    strColHeading = vbTab & "Domain Name" & vbTab & "Domain Name(T)"
                    ' Report1 has no attribute columns, so Nothing is passed in place of an
                    ' attribute list. The final header text is whatever GetGridDisplayColumns
                    ' returns.
                    strColDisplay = GetGridDisplayColumns(strColHeading, Nothing)
                Case "Report2"
                    strAttributes = New String() {"OS Type", "Server Type", "Service Pack", "Build Number"}
                    strColHeading = vbTab & "Domain" & vbTab & "Server Name"
                    strColDisplay = GetGridDisplayColumns(strColHeading, strAttributes)
                    Erase strAttributes
                Case "Report3"
                    strColDisplay = vbTab & "Domain" & vbTab & "Server Name" & vbTab & "OS Type"
                Case "Report4"
                    strColDisplay = vbTab & "Domain" & vbTab & "DC Name" & vbTab & "DC Type" & vbTab & "OS Type"
                Case "Report5"
                    ReDim strAttributes(3)
                    strAttributes(0) = "IIS Server"
                    strAttributes(1) = "Exchange Server"
                    strAttributes(2) = "SQL Server"
                    strColHeading = vbTab & "Domain" & vbTab & "Server Name" & vbTab & "OS Type"
                    ' Report5 and Report6 share the Domain, Server Name and OS Type heading. Each
                    ' passes its own attribute names to GetGridDisplayColumns to build the
                    ' remaining columns.
                    strColDisplay = GetGridDisplayColumns(strColHeading, strAttributes)
                    Erase strAttributes
                Case "Report6"
                    strAttributes = New String() {"TCP/IP Service", "TELNET Service", "FTP Service"}
                    strColHeading = vbTab & "Domain" & vbTab & "Server Name" & vbTab & "OS Type"
                    strColDisplay = GetGridDisplayColumns(strColHeading, strAttributes)
                    Erase strAttributes
                Case "Report7"
                    strColDisplay = vbTab & "Domain" & vbTab & "Server Name" & vbTab & "OS Type" & vbTab & "Audit Enabled"
                Case "Report9"
                    strColDisplay = vbTab & "Domain/Server" & vbTab & "User Name" & vbTab & "Description"
                Case "Report11", "Report12", "Report13"
                    strColDisplay = vbTab & "Domain/Server" & vbTab & "User Name" & vbTab & "Description" & vbTab & "Status"
                Case "Report10", "Report8"
                    strColDisplay = vbTab & "Domain/Server" & vbTab & "Account Name" & vbTab & "Description"
                Case "Report114"
                    strColDisplay = vbTab & "Domain/Server" & vbTab & "Group Name" & vbTab & "Member Name" & vbTab & "Member Type"
                Case "Report15"
                    strColDisplay = vbTab & "Domain/Server" & vbTab & "Account Name" & vbTab & "Type" & vbTab & "Privilege"
                Case "Report16"
                    strColDisplay = vbTab & "Domain/Server" & vbTab & "Share Name" & vbTab & "Path" & vbTab & _
                                             "Maximum Uses" & vbTab & "Comment"
                Case "Report17"
                    strColDisplay = vbTab & "Domain/Server" & vbTab & "Share Name" & vbTab & "Path" & vbTab & _
                                    "User Name" & vbTab & "Security" & vbTab & "Maximum Uses" & vbTab & _
                                    "Comment"
                Case "Report301" ' active users on this machine
                    strColDisplay = vbTab & "Domain/Server" & vbTab & "User Name"
                Case "Report302"

                    strColDisplay = vbTab & "Domain/Server" & vbTab & "Printer Name" & vbTab & "Share Name" & vbTab & _
                                            "Port Name" & vbTab & "Driver Name" & vbTab & "Comment"
                Case "Report303" ' infra drives
                    strColDisplay = vbTab & "Domain/Server" & vbTab & "Drive" & vbTab & "Capacity (MB)" & vbTab & _
                                            "Space Used (MB)" & vbTab & "Space Free (MB)"

                Case "Report304" ' scheduled task report
                    strColDisplay = vbTab & "Domain/Server" & vbTab & "Task Name" & vbTab & "Application" & vbTab & "Run As" & vbTab & "Schedule Description" & vbTab & "Status"

                Case "Report305" ' installed apps report
                    strColDisplay = vbTab & "Domain/Server" & vbTab & "Application Name" & vbTab & "Version" & vbTab & "Path" & vbTab & "Installed Date"

                Case "Report318" ' infra local admins.
                    strColDisplay = vbTab & "Privilege" & vbTab & "Domain/Server" & vbTab & "Account Name"


                ' The two-table folder, file and share reports (Report211 to Report225) have no
                ' case here. Like any unknown identifier, they get an empty header.
                Case Else
                    strColDisplay = ""
            End Select
            Return strColDisplay
        End Get
    End Property

    ''' <summary>
    ''' Returns True only for Report222, Report223, Report224 and Report225. Or is used rather than
    ''' OrElse, so every comparison is evaluated; with plain string comparisons this does not change
    ''' the result.
    ''' </summary>
    Public Function IsUsersListSelectionRequired(ByVal strReportID As String) As Boolean
        Return strReportID = "Report222" Or strReportID = "Report223" Or strReportID = "Report224" Or strReportID = "Report225"
    End Function

    ''' <summary>
    ''' Returns True for the nine two-table reports listed in Tables. Report211 to Report215 need a
    ''' shares selection but, unlike Report222 to Report225, no users selection.
    ''' </summary>
    Public Function IsSharesListSelectionRequired(ByVal strReportID As String) As Boolean
        Return strReportID = "Report222" Or strReportID = "Report223" Or strReportID = "Report211" Or _
                strReportID = "Report212" Or strReportID = "Report213" Or _
                strReportID = "Report214" Or strReportID = "Report215" Or _
                strReportID = "Report224" Or strReportID = "Report225"
    End Function

    ''' <summary>
    ''' Written as a negated exclusion list, so any identifier not named here, including an unknown
    ''' or empty one, returns True. For example, Report4, Report11 and Report213 are absent from the
    ''' list and require the second criterion, while Report214 is listed and does not.
    ''' </summary>
    Public Function IsCriteria2Required(ByVal strReportID As String) As Boolean
        Return Not (strReportID = "Report1" Or strReportID = "Report2" Or strReportID = "Report3" Or strReportID = "Report8" Or strReportID = "Report9" Or strReportID = "Report10" Or _
                    strReportID = "Report16" Or strReportID = "Report17" _
                    Or strReportID = "Report301" Or strReportID = "Report302" _
                    Or strReportID = "Report303" Or strReportID = "Report304" Or strReportID = "Report305" _
                    Or strReportID = "Report318" _
                    Or strReportID = "Report222" Or strReportID = "Report211" Or _
                    strReportID = "Report223" Or strReportID = "Report212" Or _
                    strReportID = "Report214" Or strReportID = "Report215" Or _
                    strReportID = "Report224" Or strReportID = "Report225")
    End Function

    ''' <summary>
    ''' Returns True only for Report1 to Report7. The parameter is declared ByRef, but it is only
    ''' read.
    ''' </summary>
    Public Function IsOnlyDomainReport(ByRef strReportID As String) As Boolean
        Return (strReportID = "Report1" Or strReportID = "Report2" Or strReportID = "Report3" Or strReportID = "Report4" Or strReportID = "Report5" Or strReportID = "Report6" Or strReportID = "Report7")
    End Function

    ''' <summary>
    ''' Returns a fragment that begins with " And", so it can only be appended to a condition that
    ''' already exists. Only the eight reports sharing tblUser get " And ReportID = " followed by
    ''' the identifier passed through Quotes. A condition built for Report9 therefore matches only
    ''' rows whose ReportID is Report9. Every other report gets an empty string, which leaves the
    ''' caller's condition unchanged.
    ''' </summary>
    Private Function GetDelCondition(ByRef strReportID As String) As String
        Dim strCondition As String
        strCondition = ""
        Select Case strReportID
            Case "Report8", "Report9", "Report10", "Report11", "Report12", "Report13", "Report114", "Report15"
                strCondition = " And ReportID = " & Quotes(strReportID)
        End Select
        Return strCondition
    End Function

End Class
