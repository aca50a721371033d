' Keeps a small XML file in the application folder that records, for each main item, the list of
' sub-items chosen for comparison, and offers save, replace, existence-check and read-back
' routines over it. Every routine reopens the file into a fresh DataSet, works on its
' "Selecteddetails" table and writes the whole DataSet back, so no state is held between calls.
' Each row stores the main item at ordinal 0, the sub-item count at ordinal 1 and the sub-items
' from ordinal 2 on, and readers depend on that layout. The remaining helpers list CSV report
' files, map report names to a category and sub-category, append styled text to a RichTextBox,
' read report key columns from a database, format an archive's export date and build a three-level
' TreeView of compared reports.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports System.Reflection
Imports SELLETO.ClsCSVExport
Imports System.IO
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports System.Security.Permissions
Imports System.Security.AccessControl
Imports System.Runtime.InteropServices
Imports ADODB.OleDb.OleDbParameter
Imports ADODB.OleDb.OleDbConnection
Imports ADODB.OleDb.OleDbDataReader
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Xml

Partial Module mGlob

#Region "Variables"
#End Region


#Region "Functions/Methods Added"

    Public Sub CheckCreateTempFileForCompared()
        ' The DataSet is written while it has no tables, so the new file holds only the root
        ' element. Reading it back yields zero tables, which is why the save routine checks
        ' Tables.Contains before merging.
        Dim ExistingSelection As New DataSet("ComparedSelection")
        Try
            ' An existing file is left untouched, so calling this before every save never wipes
            ' stored selections.
            If File.Exists(Path.Combine(My.Application.Info.DirectoryPath, "ComparedSelecteddetails.xml")) = False Then
                ExistingSelection.WriteXml(Path.Combine(My.Application.Info.DirectoryPath, "ComparedSelecteddetails.xml"))
            End If
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Stores one row per call: mainitem, the count of subitems, then each subitem. When
    ''' IsPresentAlready is True, earlier rows for mainitem are dropped first. An empty subitems
    ''' list adds no row. Errors are swallowed, so a failed save leaves the file unchanged.
    ''' </summary>
    Public Sub SaveSelectedItems_Compared(ByVal mainitem As String, ByVal subitems As List(Of String), Optional ByVal IsPresentAlready As Boolean = False)
        Dim ExistingSelection As New DataSet("ComparedSelection")
        Dim MergeExistingSelection As New DataTable("Selecteddetails")
        Dim rowMergeExistingSelection As DataRow
        Try
            ' False means append a new row for mainitem. True means delete every stored row for
            ' mainitem first and then append the new list, which amounts to replacing the
            ' selection.
            If IsPresentAlready = False Then
                If subitems.Count <> 0 Then
                    CheckCreateTempFileForCompared()
                    ' The file is reloaded on each call, so any rows written by earlier calls are
                    ' kept when it is written back.
                    ExistingSelection.ReadXml(Path.Combine(My.Application.Info.DirectoryPath, "ComparedSelecteddetails.xml"))
                    If MergeExistingSelection.Columns.Contains("mainitem") = False Then
                        MergeExistingSelection.Columns.Add("mainitem")
                    End If
                    If MergeExistingSelection.Columns.Contains("itemcount") = False Then
                        MergeExistingSelection.Columns.Add("itemcount")
                    End If
                    ' Column names carry an offset. Because + binds tighter than &, iItm = 1 gives
                    ' "selecteditem2", so three sub-items create selecteditem2 to selecteditem4.
                    ' Values are written and read by ordinal rather than by name, so only the
                    ' column order matters.
                    For iItm As Integer = 1 To subitems.Count
                        If MergeExistingSelection.Columns.Contains("selecteditem" & iItm + 1) = False Then
                            MergeExistingSelection.Columns.Add("selecteditem" & iItm + 1)
                        End If
                    Next
                    rowMergeExistingSelection = MergeExistingSelection.NewRow
                    rowMergeExistingSelection.Item(0) = mainitem
                    ' The count is what the reader later uses to know how many ordinals past 1
                    ' hold real values. Rows widened by a longer list from another main item may
                    ' have extra empty cells.
                    rowMergeExistingSelection.Item(1) = subitems.Count
                    For jitm As Integer = 0 To subitems.Count - 1
                        rowMergeExistingSelection.Item(jitm + 2) = subitems.Item(jitm).ToString
                    Next
                    MergeExistingSelection.Rows.Add(rowMergeExistingSelection)
                    rowMergeExistingSelection = Nothing
                    ' A newly created file has no "Selecteddetails" table, so the first save adds
                    ' this one whole. Later saves merge into the loaded table, which appends the
                    ' row and adds any selecteditem columns the stored table lacks.
                    If ExistingSelection.Tables.Contains(MergeExistingSelection.TableName) = False Then
                        ExistingSelection.Tables.Add(MergeExistingSelection)
                    Else
                        ExistingSelection.Merge(MergeExistingSelection)
                    End If
                    ExistingSelection.WriteXml(Path.Combine(My.Application.Info.DirectoryPath, "ComparedSelecteddetails.xml"))
                End If
            Else
                Dim strQuery As String = String.Empty
                Dim searchResultsItems As DataRow()
                ' The file is not created on this path. If it or its table is missing, the Tables
                ' lookup below throws, and the catch leaves the file as it was.
                ExistingSelection.ReadXml(Path.Combine(My.Application.Info.DirectoryPath, "ComparedSelecteddetails.xml"))
                ' Single quotes are doubled because DataTable.Select uses quoted string literals.
                ' For example, "A'B" becomes [mainitem] ='A''B'.
                strQuery = "[mainitem] ='" & Replace(mainitem, "'", "''") & "'"
                searchResultsItems = ExistingSelection.Tables("Selecteddetails").Select(strQuery)
                ' Select returns a separate array of rows, so removing those rows from the table
                ' while looping over the array does not disturb the loop.
                For Each item As DataRow In searchResultsItems
                    ExistingSelection.Tables("Selecteddetails").Rows.Remove(item)
                Next
                ' With an empty list, the rows for mainitem have already been removed, so writing
                ' now simply clears that item's stored selection.
                If subitems.Count = 0 Then
                    ExistingSelection.WriteXml(Path.Combine(My.Application.Info.DirectoryPath, "ComparedSelecteddetails.xml"))
                End If
                ' From here on, the steps match the append path above: build a one-row table with
                ' the same ordinal layout, then add it or merge it into the loaded DataSet.
                If subitems.Count <> 0 Then
                    CheckCreateTempFileForReference()
                    If MergeExistingSelection.Columns.Contains("mainitem") = False Then
                        MergeExistingSelection.Columns.Add("mainitem")
                    End If
                    If MergeExistingSelection.Columns.Contains("itemcount") = False Then
                        MergeExistingSelection.Columns.Add("itemcount")
                    End If
                    For iItm As Integer = 1 To subitems.Count
                        If MergeExistingSelection.Columns.Contains("selecteditem" & iItm + 1) = False Then
                            MergeExistingSelection.Columns.Add("selecteditem" & iItm + 1)
                        End If
                    Next
                    rowMergeExistingSelection = MergeExistingSelection.NewRow
                    rowMergeExistingSelection.Item(0) = mainitem
                    rowMergeExistingSelection.Item(1) = subitems.Count
                    For jitm As Integer = 0 To subitems.Count - 1
                        rowMergeExistingSelection.Item(jitm + 2) = subitems.Item(jitm).ToString
                    Next
                    MergeExistingSelection.Rows.Add(rowMergeExistingSelection)
                    rowMergeExistingSelection = Nothing
                    If ExistingSelection.Tables.Contains(MergeExistingSelection.TableName) = False Then
                        ExistingSelection.Tables.Add(MergeExistingSelection)
                    Else
                        ExistingSelection.Merge(MergeExistingSelection)
                    End If
                    ExistingSelection.WriteXml(Path.Combine(My.Application.Info.DirectoryPath, "ComparedSelecteddetails.xml"))
                End If
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when at least one stored row has this main item. It returns False when no row
    ''' matches, when the file has no tables yet, or when reading or querying fails.
    ''' </summary>
    Public Function IsAlreadySelected_Compared(ByVal mainitem As String) As Boolean
        Dim ExistingSelection As New DataSet("ComparedSelection")
        Dim strQuery As String = String.Empty
        Dim IsItemPresent As Boolean = False
        Try
            ExistingSelection.ReadXml(Path.Combine(My.Application.Info.DirectoryPath, "ComparedSelecteddetails.xml"))
            strQuery = "[mainitem]='" & Replace(mainitem, "'", "''") & "'"
            ' A file holding only the root element loads with no tables, so this check keeps
            ' Tables("Selecteddetails") from being looked up when it does not exist.
            If ExistingSelection.Tables.Count > 0 Then
                Dim searchResultsItems As DataRow() = ExistingSelection.Tables("Selecteddetails").Select(strQuery)
                For Each item As DataRow In searchResultsItems
                    IsItemPresent = True
                Next
                If IsItemPresent = False Then
                    IsItemPresent = False
                End If
            End If
        Catch ex As Exception
        End Try
        Return IsItemPresent
    End Function

    ''' <summary>
    ''' Appends to selecteditems and does not clear it first, so values from several matching rows,
    ''' or from a list passed in already filled, are collected in order.
    ''' </summary>
    Public Sub GetPreviousSelectedItems_Compared(ByVal mainitem As String, ByRef selecteditems As List(Of String))
        Dim ExistingSelection As New DataSet("ComparedSelection")
        Dim strQuery As String = String.Empty
        Dim Itmcount As Integer
        Try
            ExistingSelection.ReadXml(Path.Combine(My.Application.Info.DirectoryPath, "ComparedSelecteddetails.xml"))
            strQuery = "[mainitem]='" & Replace(mainitem, "'", "''") & "'"
            Dim searchResultsItems As DataRow() = ExistingSelection.Tables("Selecteddetails").Select(strQuery)
            For Each item As DataRow In searchResultsItems
                ' Values read back from XML are strings, so the stored count is parsed here. For a
                ' row saved with three sub-items, ordinals 2 to 4 are copied.
                Itmcount = CInt(item.Item(1).ToString)
                For Jitm As Integer = 0 To Itmcount - 1
                    selecteditems.Add(item.Item(Jitm + 2).ToString)
                Next
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Adds the base name of each .csv file found directly in path, without subfolders. Names
    ''' already in grp are skipped, and a missing folder leaves grp unchanged.
    ''' </summary>
    Public Sub LoadFiles(path As String, ByRef grp As List(Of String))
        Try

            Dim filextension As String = "*.csv"
            If System.IO.Directory.Exists(path) Then
                Dim filecount As String() = System.IO.Directory.GetFiles(path, filextension)
                For Each item As String In filecount
                    If grp.Contains(System.IO.Path.GetFileNameWithoutExtension(item)) = False Then
                        grp.Add(System.IO.Path.GetFileNameWithoutExtension(item))
                    End If
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Two passes are used. Exact report titles get the "Builtin-reports" root and a fixed
    ''' sub-category. If either output is still empty afterwards, substrings of the name decide
    ''' between "Domain reports" and "Server reports", and the sub-category is taken from the name
    ''' itself.
    ''' </summary>
    Public Sub GetCategoryForReports(ByVal ReportName As String, ByRef RootCategory As String, ByRef SubRootcategory As String)
        Try
            ' Names matched in this Select Case always set both outputs, so the substring pass
            ' below is skipped for them.
            Select Case ReportName
                Case "List of permissions for specific users and groups on folders", "List of permissions for folders", _
                "List of permissions for specific users and groups on files", _
                 "List of all permissions for folders (Inherited & Explicit)", _
                "List of effective permissions for users and groups on folders", _
                "List of effective permissions for specific users and groups on folders", _
               "List of effective permissions for users and groups on files", _
                "List of effective permissions for specific users and groups on files"
                    RootCategory = "Builtin-reports"
                    SubRootcategory = "Permission"
                Case "List of trusted and trusting domains", _
               "List of machines with their OS and service pack", _
                "List of Windows Servers", _
                "List of Domain Controllers", _
                 "List of Application Servers (IIS, Exchange Server, SQL Server etc.)", _
                "List of machines that run TCPIP services (FTP, telnet etc.)", _
              "List of machines that have auditing enabled (or disabled)"
                    RootCategory = "Builtin-reports"
                    SubRootcategory = "Domains"
                Case "List of Shares", _
                 "List of Shares with permissions", _
                "List of printers", _
                "List of machines with their logical drives and their size", _
               "List of scheduled tasks", _
                "List of applications installed in a machine"
                    RootCategory = "Builtin-reports"
                    SubRootcategory = "Shares and Resources"
                Case "List of Users and Groups", _
                 "List of User accounts", _
                "List of Local and Global groups", _
                "List of disabled user accounts", _
               "List of locked-out user accounts", _
                "Password settings of all user accounts (Password never expires etc.)", _
               "Members of Local Administrators group", _
                "Log on rights assigned for all accounts (Log on locally etc.)", _
               "List of currently logged on users", _
                "Privileges assigned for all accounts"
                    RootCategory = "Builtin-reports"
                    SubRootcategory = "User and Groups"
            End Select
            ' The outputs are ByRef, so a value the caller passed in that is not empty can also
            ' skip the substring pass. A name matching neither pass leaves both outputs as passed
            ' in.
            If String.IsNullOrEmpty(RootCategory) = True Or String.IsNullOrEmpty(SubRootcategory) = True Then
                If ReportName.Contains("Domains-Trust") Or _
                    ReportName.Contains("Current Status-Summary") Or _
                    ReportName.Contains("Display Configuration-Monitor Info") Or _
                    ReportName.Contains("Display Configuration-Video Adapter Info") Or _
                    ReportName.Contains("Domains-Applications") Or _
                    ReportName.Contains("Domains-Shares") Or _
                    ReportName.Contains("Domains-Summary") Or _
                    ReportName.Contains("Environment Info-Summary") Or _
                    ReportName.Contains("Hardware Info-BIOS Info") Or _
                    ReportName.Contains("Hardware Info-Disk Drives") Or _
                    ReportName.Contains("Hardware Info-Physical Memory") Or _
                    ReportName.Contains("Hardware Info-Processors") Or _
                    ReportName.Contains("Hardware Info-Summary") Or _
                    ReportName.Contains("Internet Explorer Configuration-Summary") Or _
                    ReportName.Contains("Network Configuration-IP Configuration") Or _
                    ReportName.Contains("Network Configuration-Login Profiles") Or _
                    ReportName.Contains("Network Configuration-Network Adapters") Or _
                    ReportName.Contains("Network Configuration-Network Protocols") Or _
                    ReportName.Contains("Operating System & Hot Fixes-Hot Fixes") Or _
                    ReportName.Contains("Operating System & Hot Fixes-Operating System Configuration") Or _
                    ReportName.Contains("Printer Info-Printers") = True Then
                    RootCategory = "Domain reports"
                    ' For example, "Hardware Info-Disk Drives" yields root "Domain reports" and
                    ' sub-category "Disk Drives".
                    GetRootCategoryForStandardReports(ReportName, SubRootcategory)
                ElseIf ReportName.Contains("Events-Application") Or _
                    ReportName.Contains("Events-Security") Or _
                    ReportName.Contains("Events-System") Or _
                    ReportName.Contains("Policies-Account Lockout") Or _
                    ReportName.Contains("Policies-Audit") Or _
                    ReportName.Contains("Policies-IP Security") Or _
                    ReportName.Contains("Policies-Password") Or _
                    ReportName.Contains("Policies-Security Options") Or _
                    ReportName.Contains("Policies-User Rights Assignment") Or _
                    ReportName.Contains("Services-Control") Or _
                    ReportName.Contains("Services-Dependency") Or _
                    ReportName.Contains("Services-General") Or _
                    ReportName.Contains("Shares and Resources-Current Sessions") Or _
                    ReportName.Contains("Shares and Resources-Data Sources") Or _
                    ReportName.Contains("Shares and Resources-Disks") Or _
                    ReportName.Contains("Shares and Resources-Open Files") Or _
                    ReportName.Contains("Shares and Resources-Others") Or _
                    ReportName.Contains("Shares and Resources-Printers") Or _
                    ReportName.Contains("Shares and Resources-Replication") Or _
                    ReportName.Contains("Shares and Resources-Scheduled Tasks") Or _
                    ReportName.Contains("Shares and Resources-Shares") Or _
                    ReportName.Contains("Users and Groups-General") Or _
                    ReportName.Contains("Users and Groups-Group-Members") Or _
                    ReportName.Contains("Users and Groups-Logon") Or _
                    ReportName.Contains("Users and Groups-Privileges") Or _
                    ReportName.Contains("Users and Groups-Status") Or _
                    ReportName.Contains("Users and Groups-User-Groups") = True Then
                    RootCategory = "Server reports"
                    GetRootCategoryForStandardReports(ReportName, SubRootcategory)
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns the text after the first hyphen, or the whole name if it has none. Only the first
    ''' hyphen splits, because Split is limited to 2 parts.
    ''' </summary>
    Public Sub GetRootCategoryForStandardReports(ByVal ReportName As String, ByRef Rootname As String)
        Try
            If ReportName <> "" And ReportName.Contains("-") = True Then
                ' For example, "Users and Groups-Group-Members" splits into "Users and Groups" and
                ' "Group-Members", and the second part is returned.
                Dim rootnam() As String = Split(ReportName, "-", 2)
                Rootname = rootnam(1)
            Else
                Rootname = ReportName
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetRootCategoryForStandardReports")
        End Try
    End Sub

    ''' <summary>
    ''' Appends inputtext at the end of the box in bold black Tahoma 10. It leaves the caret at the
    ''' end, so a chain of MakeBold, MakeNormal and MakeUnderline calls builds a line piece by
    ''' piece.
    ''' </summary>
    Public Sub MakeBold(ByVal inputtext As String, ByVal item As RichTextBox)
        With item
            ' Placing the caret at the text length with an empty selection makes the SelectedText
            ' assignment insert rather than replace. The font and colour are set first so that the
            ' inserted text takes them.
            .SelectionStart = Len(.Text)
            .SelectionFont = New Font("Tahoma", 10.0F, FontStyle.Bold)
            .SelectionColor = Color.Black
            .SelectedText = inputtext
            .SelectionStart = Len(.Text)
        End With
    End Sub

    ''' <summary>
    ''' Same append sequence as MakeBold, but in regular weight.
    ''' </summary>
    Public Sub MakeNormal(ByVal inputtext As String, ByVal item As RichTextBox)
        With item
            .SelectionStart = Len(.Text)
            .SelectionFont = New Font("Tahoma", 10.0F, FontStyle.Regular)
            .SelectionColor = Color.Black
            .SelectedText = inputtext
            .SelectionStart = Len(.Text)
        End With
    End Sub

    ''' <summary>
    ''' Same append sequence, but the text is bold, underlined and red.
    ''' </summary>
    Public Sub MakeUnderline(ByVal inputtext As String, ByVal item As RichTextBox)
        With item
            .SelectionStart = Len(.Text)
            .SelectionFont = New Font("Tahoma", 10.0F, FontStyle.Bold Or FontStyle.Underline)
            .SelectionColor = Color.Red
            .SelectedText = inputtext
            .SelectionStart = Len(.Text)
        End With
    End Sub

    ''' <summary>
    ''' Fills keylist with the non-empty values of columns Key1 to Key7 from the first
    ''' tblPrimaryKeyList row for this report. The list is cleared first, so a failed lookup leaves
    ''' it empty.
    ''' </summary>
    Private Sub GetPrimaryKeyList(ByVal reportname As String, ByRef keylist As List(Of String))
        ' Declared as Object so that the connection and recordset are reached by late binding,
        ' which Option Strict Off permits, including the adoRst("KeyN").value access below.
        Dim adoCn As Object = New Object
        Dim adoRst As Object = New Object
        Dim strSql As String = String.Empty
        Dim cnOpened As Boolean = False
        Dim rstOpened As Boolean = False
        keylist.Clear()
        Try
            If OpenConnection(adoCn, CurrentPath("ArkInfo.src", True)) = True Then
                cnOpened = True
                strSql = "Select * from [tblPrimaryKeyList] where [Report Name]=" & Quotes(reportname)
                If OpenRecordSet(adoRst, strSql, adoCn, mGlob.CursorTypeEnum.adOpenForwardOnly, _
                                 mGlob.LockTypeEnum.adLockReadOnly) = True Then
                    rstOpened = True
                    ' Only the current row is read and the recordset is never advanced, so further
                    ' rows for the same report name are ignored.
                    If Not adoRst.Eof Then
                        For iitm As Integer = 1 To 7
                            If adoRst("Key" & iitm).value <> "" Then
                                keylist.Add(adoRst("Key" & iitm).value)
                            End If
                        Next
                    End If
                End If
            End If
        Catch ex As Exception

        Finally
            ' These flags make sure only the objects that actually opened are closed, even when an
            ' error occurs partway through.
            If rstOpened Then
                adoRst.Close()
            End If
            If cnOpened Then
                adoCn.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Returns the export date of the archive in long-date form, then two spaces, then the time
    ''' text, based on the file name alone. If parsing fails, an empty string is returned.
    ''' </summary>
    Public Function GetArchiveFormatDetails(ByVal inputpath As String) As String
        Dim confstr As String = String.Empty
        Dim _datevalu As String = String.Empty
        Dim timevalu As String = String.Empty

        Try
            GetExportDateandTime(Path.GetFileName(inputpath), _datevalu, timevalu)
            ' The output of the long-date format follows the current culture settings.
            confstr = FormatDateTime(CDate(_datevalu), DateFormat.LongDate)
            confstr &= Space(2) & timevalu
        Catch ex As Exception

        End Try
        Return confstr
    End Function

    ''' <summary>
    ''' Rebuilds the tree from scratch in three levels: a root showing displaytext, one group node
    ''' per text after the first hyphen in each item, and a leaf per item under its group. For
    ''' example, "Hardware Info-Disk Drives" goes under the group "Disk Drives".
    ''' </summary>
    Public Sub LoadTreeviewItemsResultWindowCompareresults(ByVal Itemstoload As List(Of String), ByVal displaytext As String, ByVal trvview As TreeView)
        Dim RootCategory As String = String.Empty
        Try
            ' Clearing happens before the Nothing check, so passing Nothing leaves the tree empty.
            trvview.Nodes.Clear()

            If Itemstoload IsNot Nothing Then
                ' Nodes are found later by these string keys. Group keys use the prefix
                ' "ArchiveNamesSubNodes" and leaf keys use "ArchiveNamesSubNodes1" inside each
                ' group's collection. A repeated item therefore maps to one leaf.
                trvview.Nodes.Add("ArchiveNamesRootNode", displaytext)
                trvview.Nodes.Item("ArchiveNamesRootNode").ForeColor = Color.Blue
                ' "root", "root1" and "root2" are keys into the ImageList attached to the
                ' TreeView, one per level.
                trvview.Nodes.Item("ArchiveNamesRootNode").ImageKey = "root"
                trvview.Nodes.Item("ArchiveNamesRootNode").SelectedImageKey = "root"

                'grouping the items
                For Each Grp As String In Itemstoload

                    RootCategory = String.Empty
                    ' RootCategory is reset before each call, so an item whose lookup fails is
                    ' grouped under an empty name instead of the previous item's group.
                    GetRootCategoryForStandardReports(Grp, RootCategory)
                    If trvview.Nodes.Item("ArchiveNamesRootNode").Nodes.ContainsKey("ArchiveNamesSubNodes" + RootCategory) = False Then
                        trvview.Nodes.Item("ArchiveNamesRootNode").Nodes.Add("ArchiveNamesSubNodes" + RootCategory, RootCategory)
                        trvview.Nodes.Item("ArchiveNamesRootNode").Nodes.Item("ArchiveNamesSubNodes" + RootCategory).ImageKey = "root1"
                        trvview.Nodes.Item("ArchiveNamesRootNode").Nodes.Item("ArchiveNamesSubNodes" + RootCategory).SelectedImageKey = "root1"
                        If trvview.Nodes.Item("ArchiveNamesRootNode").Nodes.Item("ArchiveNamesSubNodes" + RootCategory).Nodes.ContainsKey("ArchiveNamesSubNodes1" + Grp) = False Then
                            trvview.Nodes.Item("ArchiveNamesRootNode").Nodes.Item("ArchiveNamesSubNodes" + RootCategory).Nodes.Add("ArchiveNamesSubNodes1" + Grp, Grp)
                        End If
                        trvview.Nodes.Item("ArchiveNamesRootNode").Nodes.Item("ArchiveNamesSubNodes" + RootCategory).Nodes.Item("ArchiveNamesSubNodes1" + Grp).ImageKey = "root2"
                        trvview.Nodes.Item("ArchiveNamesRootNode").Nodes.Item("ArchiveNamesSubNodes" + RootCategory).Nodes.Item("ArchiveNamesSubNodes1" + Grp).SelectedImageKey = "root2"
                    Else
                        If trvview.Nodes.Item("ArchiveNamesRootNode").Nodes.Item("ArchiveNamesSubNodes" + RootCategory).Nodes.ContainsKey("ArchiveNamesSubNodes1" + Grp) = False Then
                            trvview.Nodes.Item("ArchiveNamesRootNode").Nodes.Item("ArchiveNamesSubNodes" + RootCategory).Nodes.Add("ArchiveNamesSubNodes1" + Grp, Grp)
                        End If
                        trvview.Nodes.Item("ArchiveNamesRootNode").Nodes.Item("ArchiveNamesSubNodes" + RootCategory).Nodes.Item("ArchiveNamesSubNodes1" + Grp).ImageKey = "root2"
                        trvview.Nodes.Item("ArchiveNamesRootNode").Nodes.Item("ArchiveNamesSubNodes" + RootCategory).Nodes.Item("ArchiveNamesSubNodes1" + Grp).SelectedImageKey = "root2"

                    End If

                Next

            End If
            ' Everything is expanded so all three levels are visible after the rebuild.
            trvview.ExpandAll()
        Catch ex As Exception

        End Try
    End Sub

#End Region


End Module
