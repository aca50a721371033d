Option Strict Off
Option Explicit On

Imports ValroTro
Imports Microsoft.VisualBasic.Compatibility
Imports System.Windows.Forms

Partial Public Class Reports

#Region " Delcarations "
#End Region

    ''' <summary>
    ''' Collects shares for the given servers and domains, skipping any source that already has a
    ''' status row for the report. Report17 runs a Report16 pass and then a Report17 pass; any other
    ''' ID runs only the Report16 pass.
    ''' </summary>
    Private Sub CollectShares(ByRef strReportID As String, ByRef WndHandle As Integer, Optional ByRef varDomains As Object = Nothing, Optional ByRef varServers As Object = Nothing)

        Dim CollectBoth As Boolean 'Current Pass Collects Both Domains and Servers
        Dim ArrayServers() As String 'Array of Servers
        Dim CollectReportD As Boolean 'Report With Both Domains and Servers
        ' Stays Nothing until a source is queued. UBound is only reached when ReportCnt > 0.
        Dim varShares() As Object
        Dim varSharesD() As Object
        Dim ReportCnt As Short 'Counter for Variant Arrays
        Dim ReportCntD As Short 'Counter for Variant Arrays of Domains
        Dim X As Short
        Dim ServerName As String
        Dim ComSrvr As Object


        Dim ServerUbound As Short
        Dim DomainUbound As Short

        With MObj_DataHandler
            .GGrid.ColumnCount = 0

            'Clear the Results
            ReportCnt = 0
            ReportCntD = 0

            'Size the Array of Servers to find
            If strReportID = "Report17" Then
                ReDim ArrayServers(1)
                ArrayServers(0) = "Report16"
                ArrayServers(1) = "Report17"
                CollectReportD = True 'Set directive
            Else
                ReDim ArrayServers(0)
                ArrayServers(0) = "Report16"
                CollectReportD = False
            End If

            'Create the Object
            ComSrvr = CreateObject("ARKRpt70.Resources")

            ' These must be set before any GetAllShares call below.
            ComSrvr.WndHandle = WndHandle
            ComSrvr.ErrorLogFileName = MObj_DataHandler.GStr_Path & "SELLETOErrorLog.Log"
            ComSrvr.DBFileName = .DbName(".")

            '**********************************************************************************************************************************************************
            'CollectReportD - See's IF The Report Contains Both Domain and Servers
            '**********************************************************************************************************************************************************
            If Not IsNothing(varServers) And IsArray(varServers) Then
                ' Pass 0 is always Report16. Pass 1 runs only for Report17.
                For X = 0 To UBound(ArrayServers)
                    'Between domain and server ONLY run servers
                    If X = 0 Or (X = 1 And CollectReportD = True) Then
                        ReportCnt = 0 'Set to 0 fresh shot of array
                        'Build an array of servers to process - This is required due to the number of servers reporting may not be all that the user asked for Basically did we run the 3rd server or not.
                        For ServerUbound = 0 To UBound(varServers)
                            If Trim(varServers(ServerUbound)) <> "" Then 'Do we process this server
                                ' A source is queued only when no status row exists for it and the
                                ' current report name.
                                If HasData("Select ReportStatus from tblStatus Where Src=" & Quotes(varServers(ServerUbound)) & "And ReportName =" & Quotes(ArrayServers(X)), .DbName(".")) = False Then
                                    ReportCnt = ReportCnt + 1 'increase Counter for Server Value
                                    ' The array is sized one past the count, so its last slot
                                    ' always stays empty. For example, 2 servers give indices 0 to
                                    ' 2, with index 2 unused.
                                    ReDim Preserve varShares(ReportCnt)
                                    varShares(ReportCnt - 1) = varServers(ServerUbound)
                                End If
                            End If
                        Next

                        'Run this only if there are valid servers This Section will iLoop for Servers
                        If ReportCnt > 0 Then
                            ' True only on the Report17 pass of a Report17 run.
                            CollectBoth = X = 1 And CollectReportD = True
                            Call ComSrvr.GetAllShares(varShares, CollectBoth, False)
                            ' Lets the form process pending messages after the external call
                            ' returns.
                            System.Windows.Forms.Application.DoEvents()
                            ServerName = ArrayServers(X)
                            For ServerUbound = 0 To UBound(varShares)
                                ' The blank check skips the unused last slot. Status is written
                                ' only after GetAllShares returns, so a later run skips these
                                ' sources for this report.
                                If Trim(varShares(ServerUbound)) <> "" Then SetStatus(varShares(ServerUbound), ArrayServers(X), .DbName("."), "")
                            Next
                        End If
                    End If
                    ' Clears the list so the next pass rebuilds it from scratch. The counter alone
                    ' is reset at the top of the pass.
                    Erase varShares
                Next
            End If


            '**********************************************************************************************************************************************************
            'Domains - See's IF The Report Contains Both Domain and Servers
            '**********************************************************************************************************************************************************

            If Not IsNothing(varDomains) And IsArray(varDomains) Then
                For X = 0 To UBound(ArrayServers)
                    If X = 0 Or (X = 1 And CollectReportD = True) Then
                        ReportCntD = 0 'set array counter 0 for fresh run
                        'Build array of runable domains
                        For DomainUbound = 0 To UBound(varDomains)
                            If Trim(varDomains(DomainUbound)) <> "" Then 'Is this a valid domain

                                If HasData("Select ReportStatus from tblStatus Where Src=" & Quotes(varDomains(DomainUbound)) & "And ReportName =" & Quotes(ArrayServers(X)), .DbName(".")) = False Then
                                    ReportCntD = ReportCntD + 1
                                    ReDim Preserve varSharesD(ReportCntD)
                                    varSharesD(ReportCntD - 1) = varDomains(DomainUbound)
                                End If

                            End If
                        Next

                        'Start loop for multiple Domains
                        If ReportCntD > 0 Then
                            CollectBoth = X = 1 And CollectReportD = True
                            ' The last argument is True for domains, where the server pass passes
                            ' False.
                            Call ComSrvr.GetAllShares(varSharesD, CollectBoth, True)
                            System.Windows.Forms.Application.DoEvents()
                            ServerName = ArrayServers(X)

                            For DomainUbound = 0 To UBound(varSharesD)
                                If Trim(varSharesD(DomainUbound)) <> "" Then SetStatus(varSharesD(DomainUbound), ArrayServers(X), .DbName("."), "")
                            Next
                        End If
                    End If
                    Erase varSharesD
                Next
            End If

        End With

        'destroy object
        ArrayServers = Nothing
        ComSrvr = Nothing

    End Sub


End Class
