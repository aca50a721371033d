' Writes the grid on the form GFrm to a file in CSV, HTML, MDB or XML form, chosen by
' Gstr_ExportFormat, at a path built from Gstr_ExportPath, GStr_FileName and the format as
' extension. OpenExport creates the file and writes its header, Export writes the data through a
' routine for each format, and CloseExport appends the trailer, so the calls must come in that
' order. The flag MblnDataCollected links the last two steps: Export raises it when the grid holds
' data rows, and CloseExport reads it to choose an ending or an error line and then clears it. The
' Open and Close routines each open and close their own file handle or connection, so none stays
' open between calls.
Imports System.Resources
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility

Partial Public Class DataHandler

    ''' <summary>
    ''' Hands off to the Open routine for the format and returns its result. A format outside the
    ''' four listed leaves the result at its default, False.
    ''' </summary>
    Public Function OpenExport() As Boolean
        Dim GStr_File As String

        GStr_File = Gstr_ExportPath & "\" & GStr_FileName & "." & Gstr_ExportFormat
        LStr_Menu = ""

        Select Case Gstr_ExportFormat
            Case "CSV"
                OpenExport = OpenCSV
            Case "HTML"
                OpenExport = OpenHTML
            Case "MDB"
                OpenExport = OpenMDB
            Case "XML"
                OpenExport = OpenXML
        End Select

    End Function

    ''' <summary>
    ''' Appends to the file that the matching Open routine created. MDB has no case here, so it gets
    ''' no trailer. The result is True on success; after an error the handler only closes the
    ''' handle, so the result stays False.
    ''' </summary>
    Public Function CloseExport() As Boolean

        On Error GoTo Err_Renamed

        Dim GStr_File As String
        Dim GInt_ExportFile As Short

        GStr_File = Gstr_ExportPath & "\" & GStr_FileName & "." & Gstr_ExportFormat

        Select Case Gstr_ExportFormat
            Case "HTML"

                '------------------------------------------------------
                ' Open the file
                '------------------------------------------------------
                GInt_ExportFile = FreeFile()
                FileOpen(GInt_ExportFile, GStr_File, OpenMode.Append)

                ' HTML ends with either an end-of-report banner or a red error line, then closes
                ' the body and document left open by OpenHTML.
                If MblnDataCollected = True Then
                    PrintLine(GInt_ExportFile, "   <br><br><font style='width:98%;background-color:#ffeee0;text-align:center'>End of report</font>")
                Else
                    PrintLine(GInt_ExportFile, "   <br/><br/><Font Color='Red'>Error in collecting data for all selected items.</Font>")
                End If

                PrintLine(GInt_ExportFile, "   </BODY>")
                PrintLine(GInt_ExportFile, "</HTML>")
                'Close the file
                FileClose(GInt_ExportFile)
            Case "XML"

                '------------------------------------------------------
                ' Open the file
                '------------------------------------------------------
                GInt_ExportFile = FreeFile()
                FileOpen(GInt_ExportFile, GStr_File, OpenMode.Append)

                ' The error line is written before the closing root tag, so it stays inside the
                ' root element opened by OpenXML.
                If MblnDataCollected = False Then
                    PrintLine(GInt_ExportFile, "Error in collecting data for all selected items.")
                End If

                PrintLine(GInt_ExportFile, "</SELLETO>")
                'Close the file
                FileClose(GInt_ExportFile)

            Case "CSV"
                '------------------------------------------------------
                ' Open the file
                '------------------------------------------------------
                GInt_ExportFile = FreeFile()
                FileOpen(GInt_ExportFile, GStr_File, OpenMode.Append)

                ' CSV gets no closing marker, only the error line when no data was collected.
                If MblnDataCollected = False Then
                    PrintLine(GInt_ExportFile, "Error in collecting data for all selected items.")
                End If

                'Close the file
                FileClose(GInt_ExportFile)
        End Select

        CloseExport = True
        ' Clearing the flag means the next export starts as if nothing was collected until Export
        ' sees rows again.
        MblnDataCollected = False
        Exit Function

Err_Renamed:
        ' GInt_ExportFile is 0 until FreeFile runs, so only a handle that was actually allocated
        ' is closed.
        If GInt_ExportFile <> 0 Then FileClose(GInt_ExportFile)


    End Function

    ''' <summary>
    ''' Creates a new database file and then one table whose text columns come from the grid
    ''' headers. Data rows are not written here.
    ''' </summary>
    Private Function OpenMDB() As Boolean
        On Error GoTo Err_Renamed

        Dim Intj As Short
        Dim GStr_File As String, CR As String
        Dim GBln_Stat As Boolean
        'ADO
        Dim Conn As Object
        Dim LStr_Tablename As String

        OpenMDB = True
        GStr_File = Gstr_ExportPath & "\" & GStr_FileName & "." & Gstr_ExportFormat

        '-- Make the file if the file does not exist

        If Len(Dir(GStr_File, FileAttribute.Hidden Or FileAttribute.ReadOnly Or FileAttribute.System)) Then
            OpenMDB = False
            Exit Function
        End If

        GBln_Stat = modGlob.CreateMDB(GStr_File)


        If GBln_Stat = False Then
            OpenMDB = False
            Exit Function
        End If

        ' Checks that CreateMDB really produced the file. If it is still missing, no table is made
        ' and the result stays True.
        If Len(Dir(GStr_File, FileAttribute.Hidden Or FileAttribute.ReadOnly Or FileAttribute.System)) Then


            If GStr_Resource = "Registrys" Then
                LStr_Tablename = "Registry" & "-"
                If Len(GStr_Domain) Then
                    LStr_Tablename = LStr_Tablename & GStr_Domain
                Else
                    LStr_Tablename = LStr_Tablename & GStr_Host
                End If
            ElseIf GStr_Resource = "SystemInfos" Then
                ' Example: GStr_Tab "Info-PC01" gives Mid from the character after the first "-",
                ' so "PC01" and the table "System Info-PC01". With no "-", InStr is 0, so Mid
                ' starts at 1 and keeps the whole tab.
                LStr_Tablename = "System Info" & "-" & Mid(GStr_Tab, InStr(GStr_Tab, "-") + 1)
            ElseIf GStr_Resource = "NetworkConfigurations" Then
                LStr_Tablename = "Network Configuration" & "-" & Mid(GStr_Tab, InStr(GStr_Tab, "-") + 1)
            Else
                LStr_Tablename = GStr_Tab
            End If

            If GStr_Resource = "Reports" Then
                If InStr(GStr_Tab, "(") Then
                    ' Example: "Users (12)" has "(" at 7, so Mid takes 5 characters, "Users",
                    ' which also drops the space before "(".
                    LStr_Tablename = Mid(GStr_Tab, 1, InStr(GStr_Tab, "(") - 2)
                End If
            End If

            CR = "Create Table [tbl" & LStr_Tablename & "] ("
            ' At this point CR holds only the table part, so dots are removed from the table name
            ' while column names added later keep theirs.
            CR = Replace(CR, ".", "")


            ' Resources other than Reports and Registrys get an extra first column. It is named
            ' "Domain Name" when GStr_Domain is non-empty and "Host Name" otherwise.
            If GStr_Resource <> "Reports" And GStr_Resource <> "Registrys" Then
                CR = CR & "[" & IIf(Len(GStr_Domain), "Domain Name", "Host Name") & "]"

                CR = CR & " TEXT(255), "
            End If
            ' Column 0 is skipped, and headers that ISEmpty flags after trimming get no column.
            For Intj = 1 To CShort(GFrm.grd1.Cols - 1)

                If Not ISEmpty(Trim(CStr(GFrm.grd1.get_TextMatrix(0, Intj)))) Then

                    CR = CR & "[" & GFrm.grd1.get_TextMatrix(0, Intj) & "]"
                    CR = CR & " TEXT(255), "
                End If
            Next Intj
            ' Removes the ", " left after the last column. Example: "...[A] TEXT(255), " becomes
            ' "...[A] TEXT(255))".
            CR = VB.Left(CR, VB.Len(CR) - 2) & ")"

            Conn = CreateObject("ADODB.Connection")
            ' Late-bound ADO opens the new file through the Jet OLE DB provider.
            Conn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & GStr_File)

            If Conn.State Then
                ' adExecuteNoRecords: the statement returns no rows.
                Conn.execute(CR, , adExecuteNoRecords)
            End If


        End If

Exit_Renamed:

        ' Both the normal path and the error path (through Resume) arrive here, so the connection
        ' is closed either way.
        If Not Conn Is Nothing Then
            If Conn.State Then Conn.Close()
        End If
        Conn = Nothing
        Exit Function

Err_Renamed:
        OpenMDB = False

        Resume Exit_Renamed

    End Function

    ''' <summary>
    ''' Writes a preamble line and a column header line to a new file, then closes it.
    ''' </summary>
    Private Function OpenCSV() As Boolean
        On Error GoTo Err_Renamed

        Dim GInt_ExportFile As Short, LInt_Loop As Short
        Dim GStr_File As String
        Dim LStrFooter As String
        Dim LStrHeader As String


        OpenCSV = True
        GInt_ExportFile = FreeFile()

        '------------------------------------------------------
        ' Open the file
        '------------------------------------------------------
        GStr_File = Gstr_ExportPath & "\" & GStr_FileName & "." & Gstr_ExportFormat
        ' The header is written only to a new file. An existing file is kept and the result is
        ' False, as for an existing MDB file.
        If Len(Dir(GStr_File, FileAttribute.Hidden Or FileAttribute.ReadOnly Or FileAttribute.System)) = 0 Then
            FileOpen(GInt_ExportFile, GStr_File, OpenMode.Output)
        Else
            OpenCSV = False
            Exit Function
        End If


        '------------------------------------------------------
        ' Output Header and Footer to file
        '------------------------------------------------------
        LStrHeader = "Admin Report Kit for Windows Enterprise" & Space(1) & "v7.4.1,"
        ' The timestamp is CStr(Now), so its format follows the current culture settings.
        LStrFooter = CStr(VB.DateAndTime.Now) & ","

        ' Output Tab name
        Print(GInt_ExportFile, DoubleQuotes(DisplayTab) & ",")
        'Output Header

        Print(GInt_ExportFile, LStrHeader)

        'Output Footer
        PrintLine(GInt_ExportFile, LStrFooter)
        PrintLine(GInt_ExportFile, "")

        '------------------------------------------------------
        ' Main Reports
        ' If Domain then Display the
        ' Domain Name and Host name for each report
        '------------------------------------------------------

        If GStr_Resource <> "Reports" And GStr_Resource <> "Registrys" Then
            ' Uses the same rule for the leading column as OpenMDB, so the CSV and MDB layouts
            ' line up.
            Print(GInt_ExportFile, IIf(Len(GStr_Domain), "Domain Name", "Host Name") & ",")
        End If

        ' Every header from column 1 is written, empty ones included. Each is followed by a comma,
        ' so the line ends with a comma.
        For LInt_Loop = 1 To CShort(GFrm.grd1.Cols - 1)

            Print(GInt_ExportFile, GFrm.grd1.Get_TextMatrix(0, LInt_Loop) & ",")
        Next LInt_Loop
        PrintLine(GInt_ExportFile, "")

        FileClose(GInt_ExportFile)

        Exit Function
Err_Renamed:
        ' On error the handle is released and the result is False.
        If GInt_ExportFile <> 0 Then FileClose(GInt_ExportFile)
        OpenCSV = False
    End Function

    ''' <summary>
    ''' Writes the HTML head and a title table and leaves BODY open for Export and CloseExport to
    ''' continue.
    ''' </summary>
    Private Function OpenHTML() As Boolean
        On Error GoTo Err_Renamed

        Dim GInt_ExportFile As Short
        Dim GStr_File As String

        OpenHTML = True
        GInt_ExportFile = FreeFile()

        '------------------------------------------------------
        ' Open the file
        '------------------------------------------------------
        GStr_File = Gstr_ExportPath & "\" & GStr_FileName & "." & Gstr_ExportFormat
        ' OpenMode.Output creates or replaces the file, whereas OpenCSV and OpenMDB return False
        ' for an existing file.
        FileOpen(GInt_ExportFile, GStr_File, OpenMode.Output)

        PrintLine(GInt_ExportFile, "<HTML>")
        PrintLine(GInt_ExportFile, "   <HEAD>")
        PrintLine(GInt_ExportFile, "       <TITLE>Admin Report Kit for Windows Enterprise" & Space(1) & "v7.4.1</TITLE>")
        PrintLine(GInt_ExportFile, "   </HEAD>")
        PrintLine(GInt_ExportFile, "   <BODY>")

        PrintLine(GInt_ExportFile, "           <Table Width=100%>")
        PrintLine(GInt_ExportFile, "               <Tr>")
        PrintLine(GInt_ExportFile, "                   <Td>Admin Report Kit for Windows Enterprise" & Space(1) & "v7.4.1</Td>")
        PrintLine(GInt_ExportFile, "                   <Td align=right>" & CStr(VB.DateAndTime.Now) & "</Td>")
        PrintLine(GInt_ExportFile, "               </Tr>")

        PrintLine(GInt_ExportFile, "               <Tr>")
        PrintLine(GInt_ExportFile, "                   <Td colspan=2><Hr Size=1></Td>")
        PrintLine(GInt_ExportFile, "               </Tr>")

        PrintLine(GInt_ExportFile, "               <Tr>")
        ' Print adds no line break, so the cell opening and the tab name end up on one line.
        Print(GInt_ExportFile, "                   <Td colspan=2 align=center><B>")
        Print(GInt_ExportFile, DisplayTab & " </B></Td>")
        PrintLine(GInt_ExportFile, "               </Tr>")

        PrintLine(GInt_ExportFile, "           </Table>")
        PrintLine(GInt_ExportFile, "           <HR size=1 width=100% color=red>")

        FileClose(GInt_ExportFile)

        Exit Function
Err_Renamed:
        If GInt_ExportFile <> 0 Then FileClose(GInt_ExportFile)
        OpenHTML = False
    End Function

    ''' <summary>
    ''' Writes the XML declaration and the opening root element with version, date and report name
    ''' attributes. The root element stays open until CloseExport closes it.
    ''' </summary>
    Private Function OpenXML() As Boolean
        On Error GoTo Err_Renamed

        Dim GInt_ExportFile As Short
        Dim GStr_File As String
        Dim GStr_ReportName As String

        OpenXML = True
        GInt_ExportFile = FreeFile()

        '------------------------------------------------------
        ' Open the file
        '------------------------------------------------------
        GStr_File = Gstr_ExportPath & "\" & GStr_FileName & "." & Gstr_ExportFormat
        FileOpen(GInt_ExportFile, GStr_File, OpenMode.Output)

        GStr_ReportName = CStr(DisplayTab)

        ' The report name goes into an attribute. Spaces and backslashes become "_" and "&" is
        ' escaped as "&amp;".
        GStr_ReportName = Replace(GStr_ReportName, " ", "_")
        GStr_ReportName = Replace(GStr_ReportName, "\", "_")
        GStr_ReportName = Replace(GStr_ReportName, "&", "&amp;")


        '------------------------------------------------------
        ' Write out HEADER Section to file
        '------------------------------------------------------
        PrintLine(GInt_ExportFile, "<?xml version='1.0'?>")
        ' The attribute values go through Quotes. The date is taken again from Now, so it can
        ' differ slightly from the other formats' timestamps.
        PrintLine(GInt_ExportFile, "<SELLETO Version=" & Quotes("7.4.1") & " ReportDate=" & Quotes(VB.DateAndTime.Now) & " ReportName=" & Quotes(GStr_ReportName) & ">")

        'Close the file
        FileClose(GInt_ExportFile)

        Exit Function
Err_Renamed:
        If GInt_ExportFile <> 0 Then FileClose(GInt_ExportFile)
        OpenXML = False
    End Function


    '****************************************
    ' Export() will be called from the form
    '***************************************
    Public Function Export(ByVal ABlnFullVersion As Boolean) As Boolean

        ' The flag is set True when the grid has a row beyond row 0. Nothing here sets it False,
        ' so it stays True until CloseExport clears it.
        If GFrm.grd1.Rows > 1 Then
            MblnDataCollected = True
        End If

        ' Unlike OpenExport, any format not listed goes to ExportAsHTML. ABlnFullVersion is passed
        ' on unchanged.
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

End Class
