' Stand-in for the maker's COM collector ARKRpt70.SystemInfo (built-in report 305, installed
' software) over one network, this machine in the workgroup WORKGROUP (see ReportServer.vb): the
' packages installed on this machine (see InstalledPackages in ThisMachine.vb).
Namespace ARKRpt70

    <ProgId("ARKRpt70.SystemInfo")> _
    Public Class SystemInfo
        Inherits ReportServer

        Public Sub GetApplications(ByVal varList As Object, ByVal blnDomains As Boolean)
            Dim objDb As New JetRows(DBFileName)
            ForEachServer(varList, blnDomains, _
                Sub(d, s)
                    For Each colPackage As Dictionary(Of String, String) In InstalledPackages()
                        objDb.Add("tblInstalledApps", "DomainName", d, "ServerName", s, "ApplicationName", colPackage("Package"), "Version", FieldOf(colPackage, "Version"), _
                                  "Path", "/usr", "InstalledDate", PackageDate(colPackage), _
                                  "Publisher", FieldOf(colPackage, "Maintainer"), "Size", CLng(Val(FieldOf(colPackage, "Installed-Size"))))
                    Next
                End Sub, _
                Sub(d, s) objDb.Add("tblInstalledApps", "DomainName", d, "ServerName", If(s = "", NOT_REACHABLE, s), "ApplicationName", NOT_REACHABLE))
            objDb.Close()
        End Sub

    End Class

End Namespace
