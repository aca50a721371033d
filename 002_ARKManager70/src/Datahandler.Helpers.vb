' Exports the rows of the grid `GFrm.grd1` to a file as XML or CSV, writing either every data row
' or at most the first ten. It also holds helpers that count runs of equal grid values, map the
' resource and tab to a collection key, and create default Jet tables. Other helpers ask a COM
' `ARKInfo` object for a server's OS and check whether a table or field exists in a Jet database,
' each opening its own ADO connection. All of them work on the shared G-prefixed fields, so those
' fields (form, resource, tab, host/domain, paths) must be set, directly or through Copy, before
' an export or key lookup runs.
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Win32
Imports System.Runtime.InteropServices

Partial Public Class DataHandler

    ''' <summary>
    ''' The only setup is marking the handler interactive ("Y"); Copy can later overwrite that flag
    ''' from another instance.
    ''' </summary>
    Public Sub New()
        Class_Initialize_Renamed()
    End Sub

    ''' <summary>
    ''' Appends to Gstr_ExportPath\GStr_FileName.Gstr_ExportFormat and writes one Properties element
    ''' per data row, with one Property per column from 1 up, each named from header row 0; column 0
    ''' is never written.
    ''' </summary>
    Private Function ExportAsXML(ByVal ABlnFullVersion As Boolean) As Boolean
        On Error Resume Next
        Dim LInt_Row As Integer
        Dim LInt_Col As Short
        Dim LInt_File As Short
        Dim LInt_Loop As Integer
        Dim LArr_TempCol(GFrm.grd1.Cols - 1) As Short

        Dim LStr_Temp As String
        ExportAsXML = False
        LInt_File = FreeFile
        ' Err is cleared right before FileOpen so that Err.Number reflects only the open; if the
        ' open fails the function exits with False and nothing is written.
        Err.Clear()
        FileOpen(LInt_File, Gstr_ExportPath & "\" & GStr_FileName & "." & Gstr_ExportFormat, OpenMode.Append)
        If Err.Number Then
            Exit Function
        End If
        ' Unless the resource is "Reports", the rows are wrapped in a root element named after the
        ' domain, or the host when the domain is empty; for example, host "10srv" becomes
        ' "_10srv".
        If Not GStr_Resource = "Reports" Then
            PrintLine(LInt_File, "<" & XmlElementName(IIf(Len(GStr_Domain) = 0, GStr_Host, GStr_Domain)) & ">")
        End If
        ' A grid with one row holds only the header, so a text message is written in place of any
        ' Properties.
        If GFrm.grd1.Rows = 1 Then
            PrintLine(LInt_File, "Report collection was either canceled/no data is available.")
        Else
            ' A full version writes every data row, otherwise at most ten: 25 grid rows give 24
            ' data rows, capped to 10, while 6 grid rows give 5.
            For LInt_Row = 1 To IIf(ABlnFullVersion, GFrm.grd1.Rows - 1, IIf(GFrm.grd1.Rows - 1 < 10, GFrm.grd1.Rows - 1, 10))
                PrintLine(LInt_File, "   " & "<Properties>")
                For LInt_Col = 1 To GFrm.grd1.Cols - 1
                    ' Print adds no line break, so the escaped value and the closing tag from the
                    ' next call land on the same line.
                    Print(LInt_File, "       " & "<Property Name=" & Quotes(GFrm.grd1.Get_TextMatrix(0, LInt_Col)) & ">")
                    ' The ampersand must be replaced first. Otherwise the "&" inside the "&lt;"
                    ' and "&gt;" just inserted would be escaped again.
                    PrintLine(LInt_File, Replace(Replace(Replace(GFrm.grd1.Get_TextMatrix(LInt_Row, LInt_Col), "&", "&amp;"), "<", "&lt;"), ">", "&gt;") & "</Property>")
                Next
                PrintLine(LInt_File, "   " & "</Properties>")
            Next
        End If
        ' The same condition and name as the opening tag keep the root element balanced.
        If Not GStr_Resource = "Reports" Then
            PrintLine(LInt_File, "</" & XmlElementName(IIf(Len(GStr_Domain) = 0, GStr_Host, GStr_Domain)) & ">")
        End If

        FileClose(LInt_File)
        ExportAsXML = True
    End Function

    ' An XML element name cannot begin with a digit, so such a name is given a leading underscore.
    Private Function XmlElementName(ByVal AStr_Name As String) As String
        ' AndAlso skips Char.IsDigit for an empty name, which has no index 0.
        If Len(AStr_Name) > 0 AndAlso Char.IsDigit(AStr_Name, 0) Then
            Return "_" & AStr_Name
        End If
        Return AStr_Name
    End Function

    ''' <summary>
    ''' Uses the same file path and open handling as ExportAsXML; each data row becomes one line of
    ''' quoted fields, each followed by a comma. No header line is written, and a grid with only a
    ''' header row produces no lines yet still returns True.
    ''' </summary>
    Private Function ExportAsCSV(ByVal ABlnFullVersion As Boolean) As Boolean
        On Error Resume Next
        Dim LInt_Row As Integer
        Dim LInt_Col As Short
        Dim LInt_File As Short
        Dim LInt_Loop As Integer

        Dim LStr_Temp As String
        Dim LStr_HostName As String
        Dim LStr_FileName As String
        LStr_HostName = ""
        ExportAsCSV = False
        LStr_FileName = Gstr_ExportPath & "\" & GStr_FileName & "." & Gstr_ExportFormat
        LInt_File = FreeFile
        Err.Clear()
        FileOpen(LInt_File, LStr_FileName, OpenMode.Append)
        If Err.Number Then
            Exit Function
        End If
        If GFrm.grd1.Rows = 1 Then
        Else
            ' Except for "Reports" and "Registrys", the first field of every line is the domain,
            ' or the host when no domain is set; for those two resources column 0 is left out
            ' entirely.
            If Not GStr_Resource = "Reports" And _
                    GStr_Resource <> ("Registrys") Then
                LStr_HostName = IIf(Len(GStr_Domain) = 0, GStr_Host, GStr_Domain)
            End If
            For LInt_Row = 1 To IIf(ABlnFullVersion, GFrm.grd1.Rows - 1, IIf(GFrm.grd1.Rows - 1 < 10, GFrm.grd1.Rows - 1, 10))
                For LInt_Col = 0 To GFrm.grd1.Cols - 1
                    If LInt_Col = 0 Then
                        If Not GStr_Resource = "Reports" And _
                            GStr_Resource <> ("Registrys") Then
                            LStr_Temp = LStr_HostName
                            Print(LInt_File, DoubleQuotes(Replace(LStr_Temp, ",", ";")) & ",")
                        End If
                    Else
                        ' Line breaks become spaces and commas become semicolons, so a value
                        ' cannot split a row or add a field.
                        LStr_Temp = Replace(GFrm.grd1.Get_TextMatrix(LInt_Row, LInt_Col), vbCrLf, " ")
                        Print(LInt_File, DoubleQuotes(Replace(LStr_Temp, ",", ";")) & ",")
                    End If
                Next
                ' Ends the row that the Print calls built up.
                PrintLine(LInt_File, "")
            Next
        End If
        FileClose(LInt_File)
        ExportAsCSV = True
    End Function

    ''' <summary>
    ''' Counts consecutive rows from AI_StartRow whose text in column AI_ColPos equals the start
    ''' row's text, stopping at the first difference; for example, A, A, B gives 2. AI_StartRow is
    ''' read but never changed, and AGrd is late-bound, so it only needs Rows and Get_TextMatrix.
    ''' </summary>
    Private Function GetRowsOccupied(ByVal AGrd As Object, _
    ByVal AI_ColPos As Short, ByRef AI_StartRow As Integer) As Integer
        Dim LI_RowCounter As Integer
        Dim LI_I As Integer
        Dim LStr_TmpValue As String
        LStr_TmpValue = AGrd.Get_TextMatrix(AI_StartRow, AI_ColPos)
        For LI_I = AI_StartRow To AGrd.Rows - 1
            If AGrd.Get_TextMatrix(LI_I, AI_ColPos) <> LStr_TmpValue Then
                Exit For
            Else
                LI_RowCounter = LI_RowCounter + 1
            End If
        Next
        GetRowsOccupied = LI_RowCounter
    End Function

    Private Sub Class_Initialize_Renamed()
        GStr_Interactive = "Y"
    End Sub

    '    Function    : CollectionKey
    '    Description : get tab reference for pass reporting.
    '    Returns     : return string for collection key reference.

    Public Function CollectionKey() As String
        Dim LStr_Temp As String
        ' The "Applications" branch also overwrites GStr_Tab. In the default case the key is the
        ' text after the first hyphen, so "SystemInfos-Components-Printers" gives
        ' "Components-Printers"; a tab with no hyphen gives InStr 0, and Mid from 1 returns the
        ' whole tab.
        If GStr_Resource = "Services" Then
            CollectionKey = "Services"
        ElseIf GStr_Resource = "Applications" Then
            GStr_Tab = "Applications-Installed"
            CollectionKey = "Applications"
        Else
            Select Case GStr_Tab
                Case "Users-General", "Users-Status", "Users-Logon"
                    CollectionKey = "General"
                Case "Users-User-Groups", "Users-Group-Members"
                    CollectionKey = "Groups"
                Case "Resources-Shares", "Resources-Disks", "Resources-Others"
                    CollectionKey = "Resources"
                Case "SystemInfos-Components-Audio Codecs", "SystemInfos-Components-Video Codecs"
                    CollectionKey = "Components-Codecs"
                Case Else
                    CollectionKey = Mid(GStr_Tab, InStr(GStr_Tab, "-") + 1)
            End Select
        End If
    End Function

    '    Function    : MakeDefaultTables
    '    Description : Creates default tables for future use
    '                     tblError, tblStatus  & tblComparison
    '    Parameters  : Argument as Object to a Connection

    Public Sub MakeDefaultTables(ByRef AObj_Cn As Object)
        ' A statement that fails, for example because its table
        ' already exists, is skipped and the tables after it are still created.
        On Error Resume Next
        ' These are Jet SQL column types; adExecuteNoRecords tells ADO that the statements return
        ' no rows.
        AObj_Cn.execute("Create Table [tblError]  (Src Text(255), ReportName Text(255), " & _
                        "ErrorNumber Long, ErrorItemName Text(255), ErrorMessage Memo)", , adExecuteNoRecords)
        AObj_Cn.execute("Create Table [tblStatus] (Src Text(255), ReportName Text(255), " & _
                        "ReportStatus Text(2))", , adExecuteNoRecords)
        AObj_Cn.execute("Create Table [tblComparison] (Category Text(255), Property Text(255), " & _
                        "Value1 Memo, Value2 Memo, Value3 Memo, Value4 Memo, Value5 Memo, " & _
                        "Value6 Memo, Sno Integer)", , adExecuteNoRecords)
    End Sub

    Public Function GetOs(ByVal Astr_ServerName As String) As String
        Dim LObj_ARKInfo As Object
        ' A new COM instance is made on each call. GStr_Path is joined directly to the log file
        ' name, so it must already end with a path separator.
        LObj_ARKInfo = CreateObject("ARKSupport70.ARKInfo")
        LObj_ARKInfo.ErrorLogFileName = GStr_Path & "SELLETOErrorLog.Log"
        GetOs = LObj_ARKInfo.GetOs(Astr_ServerName)
        LObj_ARKInfo = Nothing
    End Function

    ''' <summary>
    ''' Only the form, the grid and these string settings are taken over; the export path, file name
    ''' and format are left as they are in this instance.
    ''' </summary>
    Public Sub Copy(ByRef SrcObj As DataHandler)
        GFrm = SrcObj.GFrm
        GGrid = SrcObj.GGrid
        GStr_Domain = SrcObj.GStr_Domain
        GStr_Host = SrcObj.GStr_Host
        GStr_Interactive = SrcObj.GStr_Interactive
        GStr_Resource = SrcObj.GStr_Resource
        GStr_Tab = SrcObj.GStr_Tab
        GStr_Path = SrcObj.GStr_Path
    End Sub

    ''' <summary>
    ''' An empty database name returns False without connecting. The check compares names only among
    ''' entries whose ADOX Type is "TABLE", so views and system tables never match.
    ''' </summary>
    Private Function TableExists(ByVal strDBName As String, ByRef AStr_Table As String) As Boolean
        Dim oCat As Object 'ADOX.Catalog
        Dim objTable As Object 'ADOX.Table
        Dim oCn As Object 'ADODB.Connection
        Dim aTableName As String
        TableExists = False

        If Len(strDBName) = 0 Then
            Exit Function
        End If

        oCat = CreateObject("ADOX.Catalog")
        objTable = CreateObject("ADOX.Table")
        oCn = CreateObject("ADODB.Connection")
        oCn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strDBName)

        oCat.ActiveConnection = oCn

        ' The loop runs on after a match, and the result stays True.
        For Each objTable In oCat.Tables
            If objTable.Type = "TABLE" Then
                If objTable.Name = AStr_Table Then
                    TableExists = True
                End If
            End If
        Next objTable
        oCat = Nothing
        objTable = Nothing
        oCn.Close()
        oCn = Nothing

    End Function

    ''' <summary>
    ''' A field is judged to exist when a SELECT of it opens. The result starts True, so an empty
    ''' database name, or any error other than -2147217904, still returns True; only that error
    ''' number gives False.
    ''' </summary>
    Private Function FieldExists(ByVal strDBName As String, ByRef AStr_Table As String, ByRef AStr_Field As String) As Boolean
        On Error GoTo FieldExists_Err

        Dim oCn As Object 'ADODB.Connection
        Dim rs As Object 'ADODB.Recordset
        FieldExists = True

        If Len(strDBName) = 0 Then
            Exit Function
        End If
        oCn = CreateObject("ADODB.Connection")
        rs = CreateObject("ADODB.Recordset")

        oCn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strDBName)
        rs.Open("Select " & AStr_Field & " from " & AStr_Table, oCn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockPessimistic)

        rs.Close()
        oCn.Close()
        oCn = Nothing
        rs = Nothing
        Exit Function

FieldExists_Err:
        If Err.Number = -2147217904 Then
            FieldExists = False
        End If

        ' The error can come before the objects exist or before they open, so each object is
        ' checked for Nothing and for State 0 (closed) before it is closed.
        If Not rs Is Nothing Then
            If Not rs.State = 0 Then
                rs.Close()
            End If
            rs = Nothing
        End If

        If Not oCn Is Nothing Then
            If Not oCn.State = 0 Then
                oCn.Close()
            End If
            oCn = Nothing
        End If
    End Function
End Class
