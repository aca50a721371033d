' Exports the rows of the `grd1` grid on `GFrm` either as records in an existing Jet database or
' as an HTML table appended to a file. Both routines build the target path from the shared export
' path, file name and format globals. They read row 0 of the grid as the header and columns from 1
' onward. They also use `GStr_Resource`, `GStr_Domain`, `GStr_Host` and `GStr_Tab` to choose table
' names and headings. Errors are handled inline under `On Error Resume Next` by checking
' `Err.Number` after each risky call.
Option Strict Off
Option Explicit On

Imports SELLETOCommon.mGlob
Imports ADODB

Partial Public Class DataHandler

#Region "Variable Declaration"

#End Region

#Region "Exporing Collected Details to other formats"

    ''' <summary>
    ''' Opens the database file and picks a table named "tbl" plus a name derived from the resource.
    ''' It then adds one record per grid row, using the header text in row 0 as field names. It
    ''' shows a message and returns False if the connection or table cannot be opened.
    ''' </summary>
    Private Function ExportAsMDB(ByVal e_AllRows As Boolean) As Boolean
        On Error Resume Next
        Dim vL_I As Short, vL_K As Integer, vL_TotRows As Integer, vL_DBTable As String = ""
        Dim vL_RecordError As Boolean, vL_Field1 As String = "", vL_Value1 As String = ""
        Dim vL_SaveFailed As Boolean
        ExportAsMDB = False

        Dim vL_FileName As String
        vL_FileName = Gstr_ExportPath & "\" & GStr_FileName & "." & Gstr_ExportFormat
        Dim adoConnection = CreateObject("ADODB.Connection")
        Dim adoRecordSet = CreateObject("ADODB.Recordset")
        Err.Clear()
        adoConnection.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & vL_FileName)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            Exit Function
        End If

        'Table Name
        If GStr_Resource = "Registrys" Then
            ' Registry tables are keyed by domain when one is set, otherwise by host.
            vL_DBTable = "Registry-" & IIf(Len(GStr_Domain) <> 0, GStr_Domain, GStr_Host)
        ElseIf GStr_Resource = "SystemInfos" Then
            ' Takes the text after the first "-" in the tab name, so "Tab-Win" gives "System
            ' Info-Win". With no "-", `InStr` returns 0 and the whole tab name is used.
            vL_DBTable = "System Info-" & Mid(GStr_Tab, InStr(GStr_Tab, "-") + 1)
        ElseIf GStr_Resource = "NetworkConfigurations" Then
            vL_DBTable = "Network Configuration-" & Mid(GStr_Tab, InStr(GStr_Tab, "-") + 1)
        Else
            vL_DBTable = GStr_Tab
        End If
        If (GStr_Resource = "Reports") Then
            ' Cuts two characters before "(", dropping the space as well, so "Usage (3)" becomes
            ' "Usage".
            If InStr(GStr_Tab, "(") <> 0 Then vL_DBTable = Mid(GStr_Tab, 1, InStr(GStr_Tab, "(") - 2)
        End If

        ' Closing brackets are stripped so the name cannot end the bracketed identifier early.
        adoRecordSet.Open("Select * from [tbl" & Replace(vL_DBTable, "]", "") & "]", adoConnection, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            adoConnection.Close()
            adoConnection = Nothing
            adoRecordSet = Nothing
            Exit Function
        End If
        ' All other resources get an extra column holding the domain name, or the host name when
        ' no domain is set.
        If Not GStr_Resource = "Reports" And Not GStr_Resource = "Registrys" Then
            vL_Field1 = IIf(Len(GStr_Domain) <> 0, "Domain Name", "Host Name")
            vL_Value1 = IIf(Len(GStr_Domain) <> 0, GStr_Domain, GStr_Host)
        End If
        ' Row 0 is the header, so there are Rows - 1 data rows. With 25 data rows this gives 25
        ' when exporting all rows, and 10 otherwise; with 4 data rows it gives 4 either way.
        vL_TotRows = IIf(e_AllRows = True, GFrm.grd1.Rows - 1, IIf(GFrm.grd1.Rows - 1 < 10, GFrm.grd1.Rows - 1, 10))
        For vL_K = 1 To vL_TotRows
            vL_RecordError = False
            adoRecordSet.AddNew()
            For vL_I = 1 To GFrm.grd1.Cols - 1
                If Not GStr_Resource = "Reports" And Not GStr_Resource = "Registrys" Then adoRecordSet(vL_Field1) = vL_Value1
                'Table Field
                'Adding Values into Recordset
                adoRecordSet(GFrm.grd1.Get_TextMatrix(0, vL_I)) = GFrm.grd1.Get_TextMatrix(vL_K, vL_I)
                ' Any failing cell marks the whole row as rejected. The error is cleared so the
                ' next cell's check only sees its own failure.
                If Err.Number <> 0 Then
                    WriteToLog(Err.Number, Err.Description, "DataHandler", GStr_Tab & "- ExportAsMDB")
                    vL_RecordError = True
                    Err.Clear()
                End If
            Next vL_I
            If vL_RecordError = False Then
                adoRecordSet.Update()
                If Err.Number <> 0 Then
                    WriteToLog(Err.Number, Err.Description, "DataHandler", GStr_Tab & "- ExportAsMDB")
                    vL_SaveFailed = True
                    Err.Clear()
                    ' Discards the pending new record so the next `AddNew` starts clean. The
                    ' second clear drops any error raised by the cancel itself.
                    adoRecordSet.CancelUpdate()
                    Err.Clear()
                End If
            Else
                adoRecordSet.CancelUpdate()
            End If
        Next vL_K
        adoRecordSet.Close()
        adoConnection.Close()
        adoConnection = Nothing
        adoRecordSet = Nothing
        ' Rows rejected while their cells were set are only logged; a row that could not be saved
        ' makes the result False.
        ExportAsMDB = Not vL_SaveFailed
    End Function

    ''' <summary>
    ''' Appends rather than overwrites, so whatever is already in the file stays ahead of this
    ''' host's heading and table.
    ''' </summary>
    Private Function ExportAsHTML(ByVal e_AllRows As Boolean) As Boolean
        On Error Resume Next
        Dim vL_K As Integer, vL_I As Short, vL_TotRows As Integer, vL_CellValue As String, vL_ColsNo() As Short, vL_FileIO As Short
        Dim vL_FileName As String

        ReDim vL_ColsNo(GFrm.grd1.Cols - 1)
        ExportAsHTML = False
        vL_FileIO = FreeFile()

        vL_FileName = Gstr_ExportPath & "\" & GStr_FileName & "." & Gstr_ExportFormat
        Err.Clear()
        FileOpen(vL_FileIO, vL_FileName, OpenMode.Append)
        ' Returns False if the file cannot be opened.
        If Err.Number <> 0 Then Exit Function
        If Not GStr_Resource = "Reports" Then PrintLine(vL_FileIO, "       <b>" & IIf(Len(GStr_Domain) <> 0, GStr_Domain, GStr_Host) & "</b><br>")
        ' A single row means only the header exists, so a notice is written instead of a table.
        If GFrm.grd1.Rows = 1 Then
            PrintLine(vL_FileIO, "     <Font Color='Red'>Report collection was either canceled/no data is available</Font><br><br>")
        Else
            PrintLine(vL_FileIO, "       <Table border=1 cellspacing=1 Style='Margin-Top:5;Border-Collapse:Collapse'>")
            PrintLine(vL_FileIO, "       <Tr>")
            For vL_I = 1 To GFrm.grd1.Cols - 1
                PrintLine(vL_FileIO, "       <Td align=center style='background-color:#d4d0c8;border-style:outset;'>" & GFrm.grd1.Get_TextMatrix(0, vL_I) & "</Td>")
            Next vL_I
            PrintLine(vL_FileIO, "       </Tr>")
            vL_TotRows = IIf(e_AllRows = True, GFrm.grd1.Rows - 1, IIf(GFrm.grd1.Rows - 1 < 10, GFrm.grd1.Rows - 1, 10))
            For vL_K = 1 To vL_TotRows
                PrintLine(vL_FileIO, "       <Tr>")
                For vL_I = 1 To GFrm.grd1.Cols - 1
                    'Table Field 
                    vL_CellValue = Replace(Replace(GFrm.grd1.Get_TextMatrix(vL_K, vL_I), "<", "&lt;"), ">", "&gt;")
                    If vL_CellValue = "" Then vL_CellValue = "&nbsp;"
                    PrintLine(vL_FileIO, "       <Td style='background-color:White;'>" & vL_CellValue & "</Td>")
                Next vL_I
                PrintLine(vL_FileIO, "       </Tr>")
            Next vL_K
            PrintLine(vL_FileIO, "       </Table>")
            PrintLine(vL_FileIO, "<br>")
        End If
        FileClose(vL_FileIO)
        ExportAsHTML = True
    End Function

#End Region

End Class
