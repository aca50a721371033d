' Writes a report grid to a file in CSV, HTML, XML or MDB form, working in three steps that share
' one path built from the export folder, file name and format. OpenExport creates the file and
' writes its header; for MDB it creates a table whose columns copy the grid's header row instead.
' Export passes the rows to a routine for each format and records whether the grid held any data.
' CloseExport appends the closing part. The calls must come in that order, because CloseExport
' reads the MblnDataCollected flag that Export sets and then clears it for the next run.
Option Strict Off
Option Explicit On

Imports System.Data.Odbc
Imports System.String
Imports System.Diagnostics.FileVersionInfo
Imports Microsoft.Win32
Imports System.Configuration
Imports System.Data.OleDb
Imports System.Security.AccessControl


Partial Public Class DataHandler

    ''' <summary>
    ''' True once Export has seen at least one data row; CloseExport uses it to choose between the
    ''' normal footer and an error line.
    ''' </summary>
    Dim MblnDataCollected As Boolean
    Dim LStr_Menu As String

#Region "Export Code"
    Public Function OpenExport() As Boolean
        Dim BlnRetVal As Boolean
        Dim strFilePath As String
        strFilePath = Gstr_ExportPath & "\" & GStr_FileName & "." & Gstr_ExportFormat
        LStr_Menu = ""
        ' Any format other than these four leaves BlnRetVal at its default of False, so the call
        ' reports failure.
        Select Case Gstr_ExportFormat
            Case "CSV"
                BlnRetVal = ExportCSV()
            Case "HTML"
                BlnRetVal = ExportHTML()
            Case "MDB"
                BlnRetVal = ExportMDB()
            Case "XML"
                BlnRetVal = ExportXML()
        End Select
        OpenExport = BlnRetVal
    End Function

    Public Function CloseExport() As Boolean
        On Error GoTo ErrHandler
        Dim strFilePath As String
        Dim intFileNo As Short
        strFilePath = Gstr_ExportPath & "\" & GStr_FileName & "." & Gstr_ExportFormat
        ' Only the text formats get a closing part; MDB has nothing to write here and still
        ' returns True.
        Select Case Gstr_ExportFormat
            Case "HTML"
                intFileNo = FreeFile()
                ' Append mode adds to what OpenExport and Export already wrote instead of
                ' replacing it.
                FileOpen(intFileNo, strFilePath, OpenMode.Append)
                If MblnDataCollected Then
                    PrintLine(intFileNo, "   <br><br><font style='width:98%;background-color:#ffeee0;text-align:center'>End of report</font>")
                Else
                    PrintLine(intFileNo, "   <br/><br/><Font Color='Red'>Error in collecting data for all selected items.</Font>")
                End If
                PrintLine(intFileNo, "   </BODY>")
                PrintLine(intFileNo, "</HTML>")
                FileClose(intFileNo)
            Case "XML"
                intFileNo = FreeFile()
                FileOpen(intFileNo, strFilePath, OpenMode.Append)
                If MblnDataCollected = False Then
                    PrintLine(intFileNo, "Error in collecting data for all selected items.")
                End If
                ' Closes the root element that ExportXML opened.
                PrintLine(intFileNo, "</SELLETO>")
                FileClose(intFileNo)
            Case "CSV"
                intFileNo = FreeFile()
                FileOpen(intFileNo, strFilePath, OpenMode.Append)
                If MblnDataCollected = False Then
                    PrintLine(intFileNo, "Error in collecting data for all selected items.")
                End If
                FileClose(intFileNo)
        End Select
        CloseExport = True
        ' Resetting MblnDataCollected means the next export starts out assuming no data was
        ' collected until Export proves otherwise.
        MblnDataCollected = False
        Exit Function
ErrHandler:
        ' A zero file number means the error happened before FreeFile ran, so there is no file to
        ' close.
        If intFileNo <> 0 Then FileClose(intFileNo)
        CloseExport = False
    End Function

    Private Function ExportMDB() As Boolean
        On Error GoTo ErrHandler
        Dim BlnRetVal As Boolean
        Dim strSQL As String, Col As Short
        Dim RS As Object = Nothing
        Dim strFilename As String
        ExportMDB = True
        strFilename = Gstr_ExportPath & "\" & GStr_FileName & "." & Gstr_ExportFormat
        ' Dir with these attribute flags also finds read-only, hidden and system files, so any
        ' file already at the path makes the export fail rather than be overwritten.
        If Len(Dir(strFilename, FileAttribute.ReadOnly Or FileAttribute.Hidden Or FileAttribute.System)) Then
            ExportMDB = False
            Exit Function
        End If
        BlnRetVal = SELLETOCommon.mGlob.CreateMDB(strFilename)
        If BlnRetVal = False Then
            ExportMDB = False
            Exit Function
        End If

        ' The table is built only if the new database file is actually found.
        If Len(Dir(strFilename, FileAttribute.ReadOnly Or FileAttribute.Hidden Or FileAttribute.System)) Then
            Dim strTable As String
            If GStr_Resource = "Registrys" Then
                strTable = "Registry-"
                If Len(GStr_Domain) Then
                    strTable = strTable & GStr_Domain
                Else
                    strTable = strTable & GStr_Host
                End If
            ElseIf GStr_Resource = "SystemInfos" Then
                ' Keeps the text after the first hyphen of the tab name; for example, a tab of
                ' "Host-Alpha" gives "System Info-Alpha". With no hyphen, InStr returns 0 and the
                ' whole tab name is kept.
                strTable = "System Info" & "-" & Mid(GStr_Tab, InStr(GStr_Tab, "-") + 1)
            ElseIf GStr_Resource = "NetworkConfigurations" Then
                strTable = "Network Configuration" & "-" & Mid(GStr_Tab, InStr(GStr_Tab, "-") + 1)
            Else
                strTable = GStr_Tab
            End If
            If GStr_Resource = "Reports" Then
                ' Cuts the name two characters before the first parenthesis, which drops the space
                ' in front of it: "Disk Usage (C)" has "(" at position 12, so Mid takes 10
                ' characters and gives "Disk Usage".
                If InStr(GStr_Tab, "(") Then
                    strTable = Mid(GStr_Tab, 1, InStr(GStr_Tab, "(") - 2)
                End If
            End If
            ' Closing brackets are removed so they cannot end the bracketed name early; the next
            ' line then strips dots from the statement built so far.
            strSQL = "Create Table [tbl" & Replace(strTable, "]", "") & "] ("
            strSQL = Replace(strSQL, ".", "")
            ' Reports and registry exports leave out the extra first column that names the host or
            ' domain.
            If Not GStr_Resource = "Reports" And Not GStr_Resource = "Registrys" Then
                strSQL = strSQL & "[" & IIf(Len(GStr_Domain) = 0, "Host Name", "Domain Name") & "]"
                strSQL = strSQL & " TEXT(255), "
            End If
            ' Grid column 0 is skipped, and a column with a blank header gets no field; every
            ' field is text of up to 255 characters.
            For Col = 1 To GFrm.grd1.Cols - 1
                If SELLETOCommon.mGlob.ISEmpty(Trim(GFrm.grd1.get_TextMatrix(0, Col))) = False Then
                    strSQL = strSQL & "[" & Replace(GFrm.grd1.get_TextMatrix(0, Col), "]", "") & "]"
                    strSQL = strSQL & " TEXT(255), "
                End If
            Next Col

            ' Removes the comma and space left after the last column before closing the column
            ' list.
            strSQL = Left(strSQL, Len(strSQL) - 2) & ")"
            RS = CreateObject("ADODB.Connection")
            RS.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strFilename)
            If RS.State Then
                ' 128 is the ADO option to execute without returning records, which suits a CREATE
                ' TABLE statement.
                RS.execute(strSQL, , 128S)
            End If
        End If

CleanUp:
        If Not RS Is Nothing Then
            If RS.State Then
                RS.Close()
            End If
        End If
        RS = Nothing
        Exit Function
' Any error marks the export as failed and jumps back to CleanUp, so an open connection is still
' closed.
ErrHandler:
        ExportMDB = False
        Resume CleanUp
    End Function

    Private Function ExportCSV() As Boolean
        On Error GoTo ErrHandler

        Dim intFileNo As Short
        Dim Col As Short
        ExportCSV = True
        intFileNo = FreeFile()


        Dim strFile As String
        strFile = Gstr_ExportPath & "\" & GStr_FileName & "." & Gstr_ExportFormat
        ' The CSV file must not exist yet; Output mode then creates it.
        If Len(Dir(strFile, FileAttribute.ReadOnly Or FileAttribute.Hidden Or FileAttribute.System)) = 0 Then

            FileOpen(intFileNo, strFile, OpenMode.Output)
        Else
            ExportCSV = False
            Exit Function
        End If
        ' Title row: the quoted display name, the product name with its version, and the current
        ' time, each followed by a comma, then a blank line.
        Print(intFileNo, SELLETOCommon.mGlob.DoubleQuotes(DisplayTab) & ",")
        Print(intFileNo, "Admin Report Kit for Windows Enterprise" & Space(1) & "v8.4" & ",")
        PrintLine(intFileNo, Now & ",")
        PrintLine(intFileNo, "")

        If Not GStr_Resource = "Reports" And Not GStr_Resource = "Registrys" Then
            Print(intFileNo, IIf(Len(GStr_Domain) = 0, "Host Name", "Domain Name") & ",")
        End If
        ' The header row copies grid row 0 from column 1 on, blank headers included, with a comma
        ' after every field, the last one too.
        For Col = 1 To CShort(GFrm.grd1.Cols - 1)
            Print(intFileNo, GFrm.grd1.Get_TextMatrix(0, Col) & ",")
        Next Col
        PrintLine(intFileNo, "")

        FileClose(intFileNo)
        Exit Function
ErrHandler:
        If intFileNo <> 0 Then FileClose(intFileNo)
        ExportCSV = False
    End Function

    Private Function ExportHTML() As Boolean
        On Error GoTo ErrHandler
        Dim intFileNo As Short
        ExportHTML = True
        intFileNo = FreeFile()
        Dim strFilePath As String
        strFilePath = Gstr_ExportPath & "\" & GStr_FileName & "." & Gstr_ExportFormat
        ' Output mode creates the file or replaces one that already exists.
        FileOpen(intFileNo, strFilePath, OpenMode.Output)

        PrintLine(intFileNo, "<HTML>")
        PrintLine(intFileNo, "   <HEAD>")
        PrintLine(intFileNo, "       <TITLE>" & "Admin Report Kit for Windows Enterprise" & Space(1) & "v8.4</TITLE>")
        PrintLine(intFileNo, "   </HEAD>")
        ' BODY is left open here; CloseExport adds the footer and then closes BODY and HTML.
        PrintLine(intFileNo, "   <BODY>")

        PrintLine(intFileNo, "           <Table Width=100%>")
        PrintLine(intFileNo, "               <Tr>")
        PrintLine(intFileNo, "                   <Td>" & "Admin Report Kit for Windows Enterprise" & Space(1) & "v8.4</Td>")
        PrintLine(intFileNo, "                   <Td align=right>" & Now & "</Td>")
        PrintLine(intFileNo, "               </Tr>")
        PrintLine(intFileNo, "               <Tr>")
        PrintLine(intFileNo, "                   <Td colspan=2><Hr Size=1></Td>")
        PrintLine(intFileNo, "               </Tr>")
        PrintLine(intFileNo, "               <Tr>")
        Print(intFileNo, "                   <Td colspan=2 align=center><B>")
        Print(intFileNo, DisplayTab & " </B></Td>")
        PrintLine(intFileNo, "               </Tr>")
        PrintLine(intFileNo, "           </Table>")
        PrintLine(intFileNo, "           <HR size=1 width=100% color=red>")

        FileClose(intFileNo)

        Exit Function
ErrHandler:
        If intFileNo <> 0 Then FileClose(intFileNo)
        ExportHTML = False
    End Function

    Private Function ExportXML() As Boolean
        On Error GoTo ErrHandler
        Dim intFileNo As Short
        Dim srtDispName As String
        ExportXML = True

        intFileNo = FreeFile()
        Dim strFilePath As String
        strFilePath = Gstr_ExportPath & "\" & GStr_FileName & "." & Gstr_ExportFormat
        FileOpen(intFileNo, strFilePath, OpenMode.Output)

        ' The display name goes into an attribute value, so spaces and backslashes become
        ' underscores and ampersands are escaped; "Disk & Share" becomes "Disk_&amp;_Share".
        srtDispName = DisplayTab
        srtDispName = Replace(srtDispName, " ", "_")
        srtDispName = Replace(srtDispName, "\", "_")
        srtDispName = Replace(srtDispName, "&", "&amp;")
        PrintLine(intFileNo, "<?xml version='1.0'?>")
        'Create summary Node......
        PrintLine(intFileNo, "<SELLETO Version=" & SELLETOCommon.mGlob.Quotes("8.4") & " ReportDate=" & SELLETOCommon.mGlob.Quotes(Now) & " ReportName=" & SELLETOCommon.mGlob.Quotes(srtDispName) & ">")

        ' The SELLETO root element written above is left open; CloseExport appends its end tag.
        FileClose(intFileNo)

        Exit Function
ErrHandler:
        If intFileNo <> 0 Then FileClose(intFileNo)
        ExportXML = False
    End Function

    Public Function Export(ByVal ABlnFullVersion As Boolean) As Boolean
        ' Row 0 holds the column headers, so MblnDataCollected is True only when the grid has at
        ' least one data row. CloseExport reads MblnDataCollected to choose the footer.
        If GFrm.grd1.Rows > 1 Then MblnDataCollected = True
        ' HTML and any unrecognised format both go to ExportAsHTML, whereas OpenExport fails on an
        ' unknown format.
        Select Case Gstr_ExportFormat
            Case "CSV"
                Export = ExportAsCSV(ABlnFullVersion)
            Case "MDB"
                Export = ExportAsMDB(ABlnFullVersion)
            Case "XML"
                Export = ExportAsXML(ABlnFullVersion)
            Case Else
                Export = ExportAsHTML(ABlnFullVersion)
        End Select
    End Function

#End Region
End Class
