' Helpers for the Reports class that shape report columns and SQL text for the current report tab.
' Each helper strips the "Reports-" prefix from MObj_DataHandler.GStr_Tab to get a report ID, then
' picks fields, a clause or a flag for that ID. GetDisplayFields and GetGridDisplayColumns share
' one selection: a criteria list from GetCriteria1 or GetCriteria2, kept entry by entry only where
' tblReportConfig holds a matching row. GetSelectedGroups and GetADFromQuery build query text from
' the configured rows of tblReportConfig.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Public Class Reports

    Private _ParentWindowHandle As String = String.Empty

    Enum ObjectTypeEnum
        ObjectTypeAll
        ObjectTypeFolders
        ObjectTypeFiles
    End Enum
    Private Enum ReportCategoryEnum
        ReportCategory_Unknown
        ReportCategory_DOMAIN_USER_RESOURCE_REPORTS
        ReportCategory_PERMISSIONS_REPORTS
    End Enum

    ''' <summary>
    ''' Appends ", [name]" to strDefaultFields for each criteria entry found in tblReportConfig,
    ''' giving a comma list for a SELECT. When varFields is passed, the entry at the same index in
    ''' varFields is used instead, so varFields needs at least as many entries as the criteria list.
    ''' Example: defaults "A", criteria {"X","Y"}, only Y configured, gives "A, [Y]".
    ''' </summary>
    Private Function GetDisplayFields(ByRef strDefaultFields As String, Optional ByRef varFields As Object = Nothing) As String
        Dim lngVal As Int16

        Dim strCriteria1() As String = Nothing
        Dim strCriteriaField As String = ""
        Dim strTmp As String = ""
        Dim strDbField As String = ""

        strTmp = strDefaultFields
        With MObj_DataHandler
            strDbField = VB.Replace(.GStr_Tab, "Reports-", "")
            Select Case strDbField
                Case "Report1", "Report2"
                    ' Report1 and Report2 match their criteria against the Name column, while
                    ' Report5 and Report6 match theirs against Detail.
                    strCriteria1 = VB6.CopyArray(GetCriteria1)
                    strCriteriaField = "Name"
                Case "Report5", "Report6"
                    strCriteria1 = VB6.CopyArray(GetCriteria2)
                    strCriteriaField = "Detail"
                Case Else
                    ' An empty array has UBound -1, so the loop never runs and the defaults come
                    ' back unchanged.
                    strCriteria1 = New String() {}
            End Select
            For lngVal = 0 To UBound(strCriteria1)
                ' Single quotes are doubled so that a criteria value with an apostrophe stays a
                ' valid string literal in the query.
                If HasData("Select " & strCriteriaField & " from tblReportConfig where " & strCriteriaField & " = '" & VB.Replace(strCriteria1(lngVal), "'", "''") & "'", .DbName(".")) = True Then
                    'loads only if required in tblReportConfig
                    If IsNothing(varFields) Then
                        strTmp = strTmp & ", [" & strCriteria1(lngVal) & "]"
                    Else
                        strTmp = strTmp & ", [" & varFields(lngVal) & "]"
                    End If
                End If
            Next
        End With
        strCriteria1 = Nothing

        GetDisplayFields = strTmp
    End Function
    ''' <summary>
    ''' Uses the same selection as GetDisplayFields but joins with tab characters, giving a
    ''' tab-separated column header list. Example: defaults "Name" with Y configured gives "Name", a
    ''' tab, then "Y"; varCols substitutes captions by index.
    ''' </summary>
    Private Function GetGridDisplayColumns(ByRef strDefaultCols As String, Optional ByRef varCols As Object = Nothing) As String
        Dim lngVal As Int16

        Dim strCriteria1() As String = Nothing
        Dim strCriteriaField As String = String.Empty
        Dim strTmp As String = String.Empty
        Dim strDbField As String

        strTmp = strDefaultCols
        With MObj_DataHandler
            strDbField = VB.Replace(.GStr_Tab, "Reports-", "")
            Select Case strDbField
                Case "Report1", "Report2"
                    strCriteria1 = VB6.CopyArray(GetCriteria1)
                    strCriteriaField = "Name"
                Case "Report5", "Report6"
                    strCriteria1 = VB6.CopyArray(GetCriteria2)
                    strCriteriaField = "Detail"
                Case Else
                    strCriteria1 = New String() {}
            End Select
            For lngVal = 0 To UBound(strCriteria1)
                If HasData("Select " & strCriteriaField & " from tblReportConfig where " & strCriteriaField & " = '" & VB.Replace(strCriteria1(lngVal), "'", "''") & "'", .DbName(".")) = True Then
                    'loads only if required in tblReportConfig
                    If IsNothing(varCols) Then
                        strTmp = strTmp & vbTab & strCriteria1(lngVal)
                    Else
                        strTmp = strTmp & vbTab & varCols(lngVal)
                    End If
                End If
            Next
            strCriteria1 = Nothing
        End With

        GetGridDisplayColumns = strTmp
    End Function
    ''' <summary>
    ''' Builds a parenthesised OR of conditions, one for each detail row in tblReportConfig, each
    ''' matching AccountName that ends in a backslash followed by that detail value. IIf leaves out
    ''' " or " before the first term. With no rows the result is " ()".
    ''' </summary>
    Private Function GetSelectedGroups() As String
        Dim strCriteria As String
        Dim oRs, oconnect As Object
        oRs = CreateObject("ADODB.Recordset")
        oconnect = CreateObject("ADODB.Connection")

        ' Reads the database that DbName returns for "Reports" through the Jet OLE DB provider.
        oconnect.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & MObj_DataHandler.DbName("Reports"))
        ' A forward-only, read-only cursor fits here because each row is read once, in order.
        oRs.Open("Select detail from tblReportConfig where detail <> null", oconnect, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)

        strCriteria = " ("
        Do While Not oRs.EOF
            strCriteria = strCriteria & IIf(strCriteria = " (", "", " or ") & "(AccountName like " & Quotes("%\" & oRs("detail").Value) & ")"
            oRs.MoveNext()
        Loop

        strCriteria = strCriteria & ")"

        GetSelectedGroups = strCriteria
        ' The recordset is closed before the connection it uses.
        oRs.Close()
        oconnect.Close()
        oconnect = Nothing
        oRs = Nothing
    End Function
    ''' <summary>
    ''' Returns True only for the report ID "Report114".
    ''' </summary>
    Public Function IsCriteriaRequiredToCollect(ByVal strReportID As String) As Boolean
        If strReportID = "Report114" Then
            IsCriteriaRequiredToCollect = True
        Else
            IsCriteriaRequiredToCollect = False
        End If
    End Function
    ''' <summary>
    ''' True for four report IDs (Report318, Report114, Report16, Report17) and False for any other
    ''' tab.
    ''' </summary>
    Public Function MergeColumn2() As Boolean
        With MObj_DataHandler
            Select Case VB.Replace(.GStr_Tab, "Reports-", "")
                Case "Report318", "Report114", "Report16", "Report17"
                    MergeColumn2 = True
                Case Else
                    MergeColumn2 = False
            End Select
        End With
    End Function
    ''' <summary>
    ''' Called from New so each instance starts with a status window handle of zero.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        'Initialises class level private variables

        lngStatusWndHandle = 0
    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub


    ''' <summary>
    ''' Sets From to a FROM and WHERE clause for Report2, Report3, Report5, Report6 or Report7, and
    ''' leaves it as passed in for any other ID. Most clauses join a detail table to tblDomainMaster
    ''' on DomainName and ServerName and limit servers to detail1 values in tblReportConfig.
    ''' </summary>
    Public Sub GetADFromQuery(ByRef From As String)
        If VB.Replace(MObj_DataHandler.GStr_Tab, "Reports-", "") = "Report2" Then
            From = ""
            From = " From tblOSDetails,tblDomainMaster Where tblOSDetails.DomainName = tblDomainMaster.DomainName " & " And tblOSDetails.ServerName = tblDomainMaster.ServerName  And tblOSDetails.ServerName in  (Select detail1 from tblReportConfig Where detail1 <> null)"
        ElseIf VB.Replace(MObj_DataHandler.GStr_Tab, "Reports-", "") = "Report3" Then
            From = ""
            ' Report3 reads tblDomainMaster alone, so it has no join. OS types come from the name
            ' column, and rows whose OSType starts with "Error" are kept.
            From = " From tblDomainMaster Where ServerName in (Select detail1 from tblReportConfig where detail1 is not null) And ( OSType in (select name from tblReportConfig where name is not null) or OSType like 'Error%')"
        ElseIf VB.Replace(MObj_DataHandler.GStr_Tab, "Reports-", "") = "Report5" Then
            From = ""
            From = " From tblAppServers,tblDomainMaster Where tblAppServers.DomainName = tblDomainMaster.DomainName " & " And tblAppServers.ServerName = tblDomainMaster.ServerName " & " And ( OSType in (Select Name from tblReportConfig Where Name <> null) or OSType like 'Error%')" & " And tblAppServers.ServerName in  (Select detail1 from tblReportConfig Where detail1 <> null)"
        ElseIf VB.Replace(MObj_DataHandler.GStr_Tab, "Reports-", "") = "Report6" Then
            From = ""
            From = " From tblService,tblDomainMaster Where tblService.DomainName = tblDomainMaster.DomainName " & " And tblService.ServerName = tblDomainMaster.ServerName" & " And ( OSType in (Select Name from tblReportConfig Where Name <> null) or OSType like 'Error%')" & " And tblService.ServerName in (Select detail1 from tblReportConfig Where detail1 <> null)"
        ElseIf VB.Replace(MObj_DataHandler.GStr_Tab, "Reports-", "") = "Report7" Then
            From = ""
            ' Report7 also limits AuditStatus to detail values, and keeps rows whose AuditStatus
            ' or OSType starts with "Error".
            From = " From tblAudit,tblDomainMaster Where tblAudit.DomainName = tblDomainMaster.DomainName" & " And tblAudit.ServerName = tblDomainMaster.ServerName" & " And tblAudit.ServerName in (Select detail1 from tblReportConfig Where detail1 <> null)" & " And (Auditstatus in (Select detail from tblreportconfig where detail <> null) Or AuditStatus like 'Error%' or ostype like 'Error%') And (OSType in (Select name from tblreportconfig where name <> null) or ostype like 'Error%')"
        End If
    End Sub

End Class
