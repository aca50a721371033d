' Runs a standard server report for each computer saved under a profile and domain, then exports,
' prints or emails the result for each one. A collector object is built once for the resource and
' shares the form's gobj_DataHandler, so the host and domain set on that handler in the loop are
' what each Collect call works on. Host names come from tblProfileComputerList in the report
' database. For each host, Collect runs first, and then its DefaultQuery feeds the grid,
' ShowReportViewer and SendPowerMail.
Option Explicit On
Imports System.IO
Imports System.Drawing.Printing
Imports ArkDomainScanner70
Imports ARKManager70
Imports Pelvera.DirectoryServices


Partial Friend Class frmExporter
    Inherits System.Windows.Forms.Form
#Region "Variables and Default Properties"
#End Region

#Region "Constructor and Destructor"
#End Region

#Region "Utilities"


    Private Sub CollectStandardServerReportForProfile(ByRef strReportDBName As String, ByRef strTaskName As String, ByRef strResourceName As String, ByRef strReportTabName As String, ByRef strDomainName As String, ByRef strProfileName As String, ByRef ProfileType As ProfileTypeEnum, ByRef strExportReport As String, ByRef strExportFormat As String, ByRef strPrintReport As String, ByRef strPrinterName As String, ByVal email As String, ByVal emailformat As String, ByVal toaddress As String, ByVal fromaddress As String, ByVal mailsubject As String, ByVal mailbody As String, ByVal mailserver As String, ByVal ISZip As String)
        ' Because of Resume Next, a failing statement such as an unreachable host or a failed
        ' export does not raise an error, and the loop carries on with the next statement and
        ' host.
        On Error Resume Next

        'Local Variable Declarations
        Dim lbln_CollStatus As Boolean
        Dim lObj_Collect As Object
        Dim lconn_Sql As Object
        Dim lRS_Sql As Object
        Dim lstr_ServerName As String
        Dim lstr_SDFileName As String = ""
        Dim lstr_StdReportFileName As String
        Dim bln_zip As Boolean
        Dim emailreportname As String = String.Empty

        Dim Prnt As Object
        Dim IsPresent As Boolean

        'For Checking Requested Printer in InstalledPrinters
        If strPrinterName <> "" Then
            IsPresent = False
            ' An empty printer name skips this check. Otherwise the name must equal an installed
            ' printer name, and if none matches the sub returns before any collection runs.
            For Each Prnt In PrinterSettings.InstalledPrinters
                If Prnt = strPrinterName Then
                    strPrinterName = Prnt
                    IsPresent = True
                    Exit For
                End If
            Next Prnt
            If IsPresent = False Then
                Exit Sub
            End If
        End If

        '-- Collect Inventory for the Given Machine Name
        Grd1.ColumnCount = 0
        ' The last character of strResourceName is dropped only for creating the collector.
        ' GStr_Resource is set to the full name at each pass of the loop.
        lObj_Collect = mGlob.CreateObjectForARKManager(Microsoft.VisualBasic.Left(strResourceName, Len(strResourceName) - 1))

        ' The handler is given to the collector before the loop, so the host and domain changes
        ' made below are visible to it.
        lObj_Collect.gobj_DataHandler = gobj_DataHandler

        lconn_Sql = CreateObject("ADODB.Connection")
        lRS_Sql = CreateObject("ADODB.Recordset")

        If OpenConnection(lconn_Sql, strReportDBName) = True Then

            ' A forward-only, read-only server cursor is enough here because the host list is read
            ' once, from start to end.
            If OpenRecordSet(lRS_Sql, "SELECT * FROM [tblProfileComputerList] WHERE [Profile Name] = " & Quotes(strProfileName) & "AND [Domain Name] = " & Quotes(strDomainName), lconn_Sql, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly, CursorLocationEnum.adUseServer) = True Then

                Do While Not (lRS_Sql.EOF)
                    LblStatus.Text = "Collecting..."
                    gobj_DataHandler.GStr_Resource = strResourceName
                    lstr_ServerName = CStr(lRS_Sql.Fields.Item("Host Name").Value)

                    'For the profiles machines might not be manged by ARK Manager so compelete hostname will not be their check the resource name for safety if system resource collect these things for avoiding the user and group getting bifurcated to domain before the network
                    If gobj_DataHandler.GStr_Resource <> "Users" Then
                        ' Clearing the domain for every resource except Users also decides the
                        ' report name below. For Users on host SRV1 in domain CORP with tab Users
                        ' the name is "SRV1(CORP)-Users"; for other resources it is "SRV1-" plus
                        ' the tab.
                        gobj_DataHandler.GStr_Domain = ""
                        gobj_DataHandler.Gstr_Host = lstr_ServerName
                    Else
                        gobj_DataHandler.GStr_Domain = strDomainName
                        gobj_DataHandler.Gstr_Host = lstr_ServerName
                    End If

                    If gobj_DataHandler.GStr_Resource = "Events" Then
                        ' The Events collector's Collect gets an extra empty third argument; all
                        ' other resources use the two-argument form.
                        lbln_CollStatus = lObj_Collect.Collect(lstr_SDFileName, False, "")
                    Else
                        lbln_CollStatus = lObj_Collect.Collect(lstr_SDFileName, False)
                    End If


                    LblStatus.Text = "Exporting..."
                    If lbln_CollStatus Then
                        ' The grid is refreshed only when collection succeeded, but the export and
                        ' email steps below still run for the host.
                        Me.FillDGrid(Grd1, lObj_Collect.DefaultQuery, strReportDBName, "", False, True)
                    End If


                    'Branching on the Export
                    If strExportReport = "Y" Then

                        'truncating hot name to avoid characters greater than 31 with out path name
                        If InStr(lstr_ServerName, "\") = 0 Then
                            lstr_StdReportFileName = lstr_ServerName
                        Else
                            ' Keeps the text after the first backslash, so "CORP\SRV1" becomes
                            ' "SRV1" for the file name, while emailreportname keeps the full host
                            ' name.
                            lstr_StdReportFileName = Mid(lstr_ServerName, InStr(lstr_ServerName, "\") + 1)
                        End If
                        emailreportname = ""
                        'Changes For Adding Domain Name in the Exports Folder of each machine 
                        'To Seperate the Machines in different Domain
                        If gobj_DataHandler.GStr_Domain <> "" Then
                            emailreportname = lstr_ServerName & "(" & strDomainName & ")" & "-" & strReportTabName
                        Else
                            emailreportname = lstr_ServerName & "-" & strReportTabName
                        End If
                        ' Passes both the display name and the short file name, together with the
                        ' export path, format, print flag and printer checked above.
                        ShowReportViewer(emailreportname, lObj_Collect.DefaultQuery, strReportDBName, gobj_DataHandler.GStr_ExportPath, strExportFormat, lstr_StdReportFileName, strPrintReport, strPrinterName, "")

                    End If
                    If email = "Y" Then

                        ' The status text uses the name from the export branch, or an empty one
                        ' when export is off, because emailreportname is rebuilt only after this
                        ' line.
                        LblStatus.Text = "Emailing.." & Space(1) & emailreportname

                        'truncating hot name to avoid characters greater than 31 with out path name
                        If InStr(lstr_ServerName, "\") = 0 Then
                            lstr_StdReportFileName = lstr_ServerName
                        Else
                            ' The file and report names are built again here, so email works even
                            ' when strExportReport is not "Y".
                            lstr_StdReportFileName = Mid(lstr_ServerName, InStr(lstr_ServerName, "\") + 1)
                        End If

                        emailreportname = ""
                        'Changes For Adding Domain Name in the Exports Folder of each machine 
                        'To Seperate the Machines in different Domain
                        If gobj_DataHandler.GStr_Domain <> "" Then
                            emailreportname = lstr_ServerName & "(" & strDomainName & ")" & "-" & strReportTabName
                        Else
                            emailreportname = lstr_ServerName & "-" & strReportTabName
                        End If

                        ' Only an exact "Y" turns on zipping; any other value sends the mail
                        ' without it.
                        If ISZip = "Y" Then
                            bln_zip = True
                        Else
                            bln_zip = False
                        End If
                        SendPowerMail(gobj_DataHandler.GStr_ExportPath, toaddress, fromaddress, mailserver, mailsubject, mailbody, emailformat, bln_zip, lstr_ServerName, emailreportname, CStr(lObj_Collect.DefaultQuery), strReportDBName, False, "", False, Nothing)

                    End If

                    'changes for Export
                    lstr_SDFileName = vbNullString
                    ' The file name was reset just before this, so the next host's Collect starts
                    ' from an empty name.
                    lRS_Sql.MoveNext()
                Loop

            End If

        End If
        ' This cleanup also runs when the connection or recordset failed to open.
        lObj_Collect = Nothing
        CloseRecordset(lRS_Sql, True)
        CloseConnection(lconn_Sql)
    End Sub


#End Region


#Region "Events Of Main From"

#End Region


End Class
