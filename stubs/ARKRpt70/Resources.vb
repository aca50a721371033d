' Stand-in for the maker's COM collector ARKRpt70.Resources (built-in resource reports 16, 17,
' 211-225, 302-304) over one network, this machine in the workgroup WORKGROUP (see ReportServer.vb):
' its printers, disks, shares (Samba's configuration), scheduled tasks (those of the task-scheduler
' stand-in VSSSCHEDULEMGR) and the owners and modes of its folders and files, as permission rows.
Namespace ARKRpt70

    <ProgId("ARKRpt70.Resources")> _
    Public Class Resources
        Inherits ReportServer

        ' Window handles of the caller's progress and cancel boxes; kept, not drawn on.
        Public Property ReportStatusWndHandle As Object
        Public Property FolderNameWndHandle As Object
        Public Property ReportCancelStatus As Object

        ' Report302
        Public Sub GetPrinters(ByVal varList As Object, ByVal blnDomains As Boolean)
            WriteEach(varList, blnDomains, "tblPrinter", "PrinterName", _
                Sub(objDb, d, s)
                    For Each strPrinter As String In System.Drawing.Printing.PrinterSettings.InstalledPrinters
                        objDb.Add("tblPrinter", "DomainName", d, "ServerName", s, "PrinterName", strPrinter, "ShareName", strPrinter, "PortName", "", "DriverName", "", "Comment", "")
                    Next
                End Sub)
        End Sub

        ' Report303: capacity and space of each fixed disk, in MB.
        Public Sub GetDrives(ByVal varList As Object, ByVal blnDomains As Boolean)
            WriteEach(varList, blnDomains, "tblDrive", "Drive", _
                Sub(objDb, d, s)
                    For Each objDrive As System.IO.DriveInfo In FixedDrives()
                        objDb.Add("tblDrive", "DomainName", d, "ServerName", s, "Drive", objDrive.Name, "Capacity", CSng(objDrive.TotalSize / 1048576), _
                                  "UsedSpace", CStr((objDrive.TotalSize - objDrive.TotalFreeSpace) \ 1048576), "FreeSpace", CStr(objDrive.TotalFreeSpace \ 1048576))
                    Next
                End Sub)
        End Sub

        ' Report304: the tasks of the task scheduler.
        Public Sub GetScheduledTasks(ByVal varList As Object, ByVal blnDomains As Boolean)
            WriteEach(varList, blnDomains, "tblScheduledTasks", "TaskName", _
                Sub(objDb, d, s)
                    Dim objScheduler As Object = CreateObject("VSSSCHEDULEMGR.JobScheduler")
                    For Each strTask As String In objScheduler.GetTasks()
                        Dim objJob As Object = objScheduler.Job(strTask)
                        Dim strFlags As Object = Nothing
                        objJob.GetFlags(strFlags, Nothing)
                        objDb.Add("tblScheduledTasks", "DomainName", d, "ServerName", s, "TaskName", strTask, "Application", objJob.ApplicationName, _
                                  "Comments", objJob.Parameters, "RunAs", objJob.Account, "Enabled", If(InStr(CStr(strFlags), "DISABLE_JOB") > 0, "No", "Yes"), _
                                  "ScheduleDescription", objJob.GetSchedules()(0), "Status", Replace(objJob.status, "SCHED_S_TASK_", ""))
                    Next
                End Sub)
        End Sub

        ' Report16 (and Report17 with blnBoth: the share permissions too) for each server.
        Public Sub GetAllShares(ByVal varList As Object, ByVal blnBoth As Boolean, ByVal blnDomains As Boolean)
            WriteEach(varList, blnDomains, "tblShare", "ShareName", _
                Sub(objDb, d, s)
                    For Each varShare As String() In Shares()
                        objDb.Add("tblShare", "DomainName", d, "ServerName", s, "ShareName", varShare(0), "ShareType", "Folder Share", "Comment", "", "Path", varShare(1), "MaximumUses", "Unlimited")
                        If blnBoth Then
                            For Each varStat As String() In StatFiles(New List(Of String)(New String() {varShare(1)}))
                                For Each varEntry As String() In Permissions(varStat)
                                    objDb.Add("tblShareSecurity", "DomainName", d, "ServerName", s, "SecShareName", varShare(0), "UserName", varEntry(0), "Security", varEntry(1))
                                Next
                            Next
                        End If
                    Next
                End Sub)
        End Sub

        ' Folder reports: each "\\host\share\path" folder (and its sub-folders to the given depth, all
        ' at 0) into strTable, its owner, group and everyone rights into strSecurityTable.
        Public Sub GetFolderPermissions(ByVal varFolders As Object, ByVal varSubFolders As Object, ByVal varLevels As Object, ByVal strTable As String, ByVal strSecurityTable As String, ByVal varOptions As Object)
            WriteTree(varFolders, varSubFolders, varLevels, strTable, strSecurityTable, False)
        End Sub

        Public Sub GetFilePermissions(ByVal varFolders As Object, ByVal varSubFolders As Object, ByVal varLevels As Object, ByVal strTable As String, ByVal strSecurityTable As String, ByVal varOptions As Object)
            WriteTree(varFolders, varSubFolders, varLevels, strTable, strSecurityTable, True)
        End Sub

        Private Sub WriteEach(ByVal varList As Object, ByVal blnDomains As Boolean, ByVal strTable As String, ByVal strErrorColumn As String, ByVal objWrite As Action(Of JetRows, String, String))
            Dim objDb As New JetRows(DBFileName)
            ForEachServer(varList, blnDomains, Sub(d, s) objWrite(objDb, d, s), _
                Sub(d, s) objDb.Add(strTable, "DomainName", d, "ServerName", If(s = "", NOT_REACHABLE, s), strErrorColumn, NOT_REACHABLE))
            objDb.Close()
        End Sub

        Private Sub WriteTree(ByVal varFolders As Object, ByVal varSubFolders As Object, ByVal varLevels As Object, ByVal strTable As String, ByVal strSecurityTable As String, ByVal blnFiles As Boolean)
            Dim objDb As New JetRows(DBFileName)
            For intFolder As Integer = 0 To UBound(varFolders)
                Dim varParts() As String = Split(Mid(Trim(CStr(varFolders(intFolder) & "")), 3), "\")
                If UBound(varParts) < 1 Then Continue For
                Dim strHost As String = "\\" & varParts(0)
                Dim strShare As String = varParts(1)
                Dim varShare As String() = Shares().Find(Function(v) LCase(v(0)) = LCase(strShare))
                If Not IsThisMachine(varParts(0)) OrElse varShare Is Nothing Then
                    objDb.ErrorRow(strHost, ReportID, ERROR_BAD_NETPATH, CStr(varFolders(intFolder)), MSG_BAD_NETPATH)
                    LogError(ErrorLogFileName, ERROR_BAD_NETPATH, MSG_BAD_NETPATH & " (" & CStr(varFolders(intFolder)) & ")", "Resources-GetFolderPermissions")
                    Continue For
                End If
                Dim strRoot As String = System.IO.Path.Combine(varShare(1), String.Join("/", varParts, 2, varParts.Length - 2))
                Dim intLevels As Integer = If(CStr(varSubFolders(intFolder) & "") Like "[TtYy1]*", If(Val(varLevels(intFolder)) > 0, CInt(Val(varLevels(intFolder))), Integer.MaxValue), 0)
                Dim colPaths As New List(Of String)
                AddPaths(strRoot, intLevels, blnFiles, colPaths)
                For Each varStat As String() In StatFiles(colPaths)
                    Dim strUnc As String = strHost & "\" & strShare & Replace(Mid(varStat(0), Len(varShare(1)) + 1), "/", "\")
                    Dim strName As String = System.IO.Path.GetFileName(varStat(0))
                    If blnFiles Then
                        objDb.Add(strTable, "Host Name", strHost, "Share Name", strShare, "Folder/File Name", strName, "Folder/File Type", If(System.IO.Directory.Exists(varStat(0)), "Folder", "File"), "Folder/File Path", strUnc, "Owner", varStat(1), "SNo", colPaths.IndexOf(varStat(0)))
                    Else
                        objDb.Add(strTable, "Host Name", strHost, "Share Name", strShare, "Sub-Folders", strName, "Folder Path", strUnc, "Owner", varStat(1))
                    End If
                    For Each varEntry As String() In Permissions(varStat)
                        If blnFiles Then
                            objDb.Add(strSecurityTable, "Host Name", strHost, "SecShareName", strShare, "SecFolder/FileName", strName, "SecFolder/FilePath", strUnc, "User Name", varEntry(0), "Security", varEntry(1), "Inherited", "No", "Apply To", "This object only")
                        Else
                            objDb.Add(strSecurityTable, "Host Name", strHost, "SecShareName", strShare, "SecFolderName", strName, "SecFolderPath", strUnc, "User Name", varEntry(0), "Security", varEntry(1), "Inherited", "No", "Apply To", "This folder only")
                        End If
                    Next
                Next
            Next
            objDb.Close()
        End Sub

    End Class

End Namespace
