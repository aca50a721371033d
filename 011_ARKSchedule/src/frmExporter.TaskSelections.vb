' Copies and reads per-task scheduling data held in the ARKInfo.src Jet database for the exporter
' form. Host names recorded for a domain under the source task in mstr_SrcTask are copied into a
' resource's own database. The scan option stored for a domain and report is looked up. A
' scheduled task's report is classified to decide whether user and share list selections apply to
' it. Each routine opens its own late-bound ADODB connection and closes it before returning. Name
' matching lowercases both sides, except the scheduled-report lookup, which compares the task name
' as given.
Option Strict Off
Option Explicit On
Imports Microsoft.Win32
Imports System.IO
Imports VB = Microsoft.VisualBasic

Imports ARKManager70

Imports Pelvera.ReportViewer.Manager
Imports ArkDomainScanner70

Partial Friend Class frmExporter
	Inherits System.Windows.Forms.Form

#Region "Private objects to the CLS"
#End Region

#Region "Shared property holders"
#End Region
	''' <summary>
	''' Copies every host row of strDomain under mstr_SrcTask into the tblDomainSummaryHostsList of
	''' the database named for strResourceName. Only domain and host name are written, so the copied
	''' rows carry no task name. If either argument is empty, nothing is opened and the sub simply
	''' returns.
	''' </summary>
	Private Sub LoadHostsListForDomain(strDomain As String, strResourceName As String)
	
		' Any error jumps to the cleanup below and is raised again afterwards, so the caller
		' learns that the copy did not succeed.
		On Error GoTo LoadHostsListForDomain_Error


        Dim cnSrc As Object
        Dim cnDest As Object
        Dim rsHosts As Object
        Dim lngErrNum As Integer
        Dim strErrSrc As String = ""
        Dim strErrDesc As String = ""


        cnSrc = Nothing
        rsHosts = Nothing
        cnDest = Nothing

        ' Both names are required because the domain filters the source rows and the resource name
        ' selects the destination database file.
        If Not ISEmpty(strDomain) And Not ISEmpty(strResourceName) Then

            cnSrc = CreateObject("ADODB.Connection")
            cnDest = CreateObject("ADODB.Connection")

            cnSrc.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & CurrentPath("ARKInfo.src"))
            cnDest.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & gobj_DataHandler.DBName(strResourceName))


            If cnSrc.State Then

                'Generate a select query to get the host names

                rsHosts = CreateTextCommand(cnSrc, "Select * from tblDomainSummaryHostsList where lcase(TaskName) = ? and lcase([Domain Name]) = ?", LCase(mstr_SrcTask), LCase(strDomain)).Execute()


                If rsHosts.State Then
                    ' Each source row triggers its own parameterised insert on the destination
                    ' connection, so a large host list means one command per host.
                    Do While Not rsHosts.EOF
                        'Now there are records we have to add to the table of the database.
                        CreateTextCommand(cnDest, "Insert into tblDomainSummaryHostsList ([Domain Name],[Host Name]) values (?,?)", rsHosts.Fields("Domain Name").Value, rsHosts.Fields("Host Name").Value).Execute()
                        rsHosts.MoveNext()
                    Loop
                End If
                rsHosts.Close()

            End If

            cnSrc.Close()


        End If

' Both the normal path and the error handler arrive here, so the State checks below close only
' objects that are still open.
LoadHostsListForDomain_CleanExit:

		'Cleanup
		If Not rsHosts Is Nothing Then
			If rsHosts.State Then rsHosts.Close()
		End If
		
		If Not cnSrc Is Nothing Then
			If cnSrc.State Then cnSrc.Close()
		End If
		If Not cnDest Is Nothing Then
			If cnDest.State Then cnDest.Close()
		End If
		
		cnSrc = Nothing
		rsHosts = Nothing
		cnDest = Nothing
		
		' A nonzero number means the handler captured an error, and it is raised again only after
		' every connection has been closed.
		If lngErrNum <> 0 Then
			' Error trapping is switched off first so the raised error goes back to the caller
			' instead of re-entering this sub's handler.
			On Error GoTo 0
			Err.Raise(lngErrNum, strErrSrc, strErrDesc)
		End If
		
		Exit Sub
LoadHostsListForDomain_Error: 
		
		' The error details are saved before the cleanup runs because the cleanup's own calls
		' could reset Err.
		lngErrNum = Err.Number
		strErrSrc = Err.Source
		strErrDesc = Err.Description
		Resume LoadHostsListForDomain_CleanExit
		
	End Sub
	''' <summary>
	''' Returns the Scan Option stored for the domain and report under mstr_SrcTask. If the
	''' connection does not open or no row matches, the Short default of 0 is returned.
	''' </summary>
	Private Function GetDomainScanOption(ByRef strDomainName As String, ByRef strReport As String, strTaskName As String) As Short
		Dim tmpResult As Short
		Dim objConnection As Object
		Dim rs As Object
		
		objConnection = Nothing
		rs = Nothing

		'1. Make a DB connection and get a recordset for the tblDomainScanOption table for the given report, domain name and task name.
		'2. If the task exists then return the scan option that was used for the scan.
		
		objConnection = CreateObject("ADODB.Connection")
		
		objConnection.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & CurrentPath("ARKInfo.src"))
		
		If objConnection.State Then
			
			rs = CreateTextCommand(objConnection, "Select * from tblDomainScanOption Where lcase(TaskName) = ? and lcase([Domain Name]) = ? and lcase([Report Name]) = ?", LCase(mstr_SrcTask), LCase(strDomainName), LCase(strReport)).Execute()
			
			If rs.State Then
				If Not rs.EOF Then
					' When several rows match, only the first one returned is used.
					tmpResult = rs.Fields("Scan Option").Value
				End If
				rs.Close()
			End If
			
			objConnection.Close()
		End If
		
		GetDomainScanOption = tmpResult
		
		rs = Nothing
		objConnection = Nothing
		
	End Function
    ''' <summary>
    ''' Reports the category of the task's scheduled report and whether it needs user or share list
    ''' selection. An optional argument is filled in only when the caller passes a non-Nothing
    ''' placeholder, so passing Nothing leaves that result unreturned.
    ''' </summary>
    Private Sub GetScheduledReportUserAndShareListSelectionProperties(ByRef strTaskName As String, ByRef strDBName As String, Optional ByRef vScheduledReportCategory As Object = Nothing, Optional ByRef vReportRequiresUsersListSelection As Object = Nothing, Optional ByRef vReportRequiresSharesListSelection As Object = Nothing)
        Dim objCn As Object
        Dim objArkReports As Object
        Dim rsSchReports As Object
        Dim eScheduledReportCategory As BuiltinReportCategoryEnum


        objCn = Nothing
        rsSchReports = Nothing
        objArkReports = Nothing

        objCn = CreateObject("ADODB.Connection")

        objCn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & CurrentPath("ARKInfo.src"))


        If objCn.State Then

            ' Rows come back sorted by report name, and only the first row is examined, so the
            ' alphabetically first report decides the results.
            rsSchReports = CreateTextCommand(objCn, "Select [TaskName], [Report Name], [Export], [Export Path], [Export Format], [Print], [Printer] from [tblScheduledReports] where taskname=? order by [Report Name]", strTaskName).Execute()

            If rsSchReports.State Then

                If Not rsSchReports.EOF Then
                    objArkReports = New Reports
                    eScheduledReportCategory = BuiltinReportCategoryEnum.BuiltinReportCategory_Unknown

                    eScheduledReportCategory = objArkReports.GetReportCategoryIDForReport(rsSchReports.Fields("Report Name").Value)

                    If Not IsNothing(vScheduledReportCategory) Then vScheduledReportCategory = eScheduledReportCategory

                    ' Unknown reports and domain user resource reports never ask for either list,
                    ' so both flags are set to False.
                    If eScheduledReportCategory = BuiltinReportCategoryEnum.BuiltinReportCategory_Unknown Or eScheduledReportCategory = BuiltinReportCategoryEnum.BuiltinReportCategory_DOMAIN_USER_RESOURCE_REPORTS Then
                        If Not IsNothing(vReportRequiresUsersListSelection) Then vReportRequiresUsersListSelection = False
                        If Not IsNothing(vReportRequiresSharesListSelection) Then vReportRequiresSharesListSelection = False
                    Else
                        If Not IsNothing(vReportRequiresUsersListSelection) Then
                            vReportRequiresUsersListSelection = False
                            vReportRequiresUsersListSelection = objArkReports.IsUsersListSelectionRequired(rsSchReports.Fields("Report Name").Value)
                        End If
                        If Not IsNothing(vReportRequiresSharesListSelection) Then
                            vReportRequiresSharesListSelection = False
                            vReportRequiresSharesListSelection = objArkReports.IsSharesListSelectionRequired(rsSchReports.Fields("Report Name").Value)
                        End If
                    End If

                    objArkReports = Nothing
                End If

                rsSchReports.Close()
            End If
            objCn.Close()
        End If

        ' On the normal path the recordset and connection are already closed, so these checks only
        ' act if an earlier step left them open.
        If Not rsSchReports Is Nothing Then
            If rsSchReports.State Then rsSchReports.Close()
            rsSchReports = Nothing
        End If

        If objCn.State Then objCn.Close()
        objCn = Nothing
        objArkReports = Nothing
    End Sub
End Class
