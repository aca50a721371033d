' Stand-in for the maker's COM collector ARKRpt70.SystemInfo (built-in report 305, installed
' software) over one network, this machine in the workgroup WORKGROUP (see ReportServer.vb): the
' packages installed on this machine (/var/lib/dpkg/status), dated by their file lists.
Namespace ARKRpt70

    <ProgId("ARKRpt70.SystemInfo")> _
    Public Class SystemInfo
        Inherits ReportServer

        Public Sub GetApplications(ByVal varList As Object, ByVal blnDomains As Boolean)
            Dim objDb As New JetRows(DBFileName)
            ForEachServer(varList, blnDomains, _
                Sub(d, s)
                    For Each colPackage As Dictionary(Of String, String) In Packages()
                        If Not colPackage.ContainsKey("Status") OrElse Not colPackage("Status").EndsWith(" installed") Then Continue For
                        Dim strList As String = "/var/lib/dpkg/info/" & colPackage("Package") & ".list"
                        If Not System.IO.File.Exists(strList) Then strList = "/var/lib/dpkg/info/" & colPackage("Package") & ":" & Value(colPackage, "Architecture") & ".list"
                        objDb.Add("tblInstalledApps", "DomainName", d, "ServerName", s, "ApplicationName", colPackage("Package"), "Version", Value(colPackage, "Version"), _
                                  "Path", "/usr", "InstalledDate", If(System.IO.File.Exists(strList), CObj(System.IO.File.GetLastWriteTime(strList)), DBNull.Value), _
                                  "Publisher", Value(colPackage, "Maintainer"), "Size", CLng(Val(Value(colPackage, "Installed-Size"))))
                    Next
                End Sub, _
                Sub(d, s) objDb.Add("tblInstalledApps", "DomainName", d, "ServerName", If(s = "", NOT_REACHABLE, s), "ApplicationName", NOT_REACHABLE))
            objDb.Close()
        End Sub

        ' The paragraphs of the package database, each as its fields.
        Private Function Packages() As List(Of Dictionary(Of String, String))
            Dim colPackages As New List(Of Dictionary(Of String, String))
            Dim colFields As New Dictionary(Of String, String)
            For Each strLine As String In ReadLines("/var/lib/dpkg/status")
                If strLine = "" Then
                    If colFields.ContainsKey("Package") Then colPackages.Add(colFields)
                    colFields = New Dictionary(Of String, String)
                ElseIf Not strLine.StartsWith(" ") AndAlso InStr(strLine, ":") > 0 Then
                    colFields(Left(strLine, InStr(strLine, ":") - 1)) = Trim(Mid(strLine, InStr(strLine, ":") + 1))
                End If
            Next
            If colFields.ContainsKey("Package") Then colPackages.Add(colFields)
            Return colPackages
        End Function

        Private Function Value(ByVal colFields As Dictionary(Of String, String), ByVal strName As String) As String
            Return If(colFields.ContainsKey(strName), colFields(strName), "")
        End Function

    End Class

End Namespace
