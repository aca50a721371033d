' Writes the data rows of the grid GFrm.grd1 to an export file, either as records added to a Jet
' database table or as an HTML table appended to a text file. Both functions build the target path
' from the shared Gstr_ExportPath, GStr_FileName and Gstr_ExportFormat values. Both treat grid row
' 0 as column headers and start at column 1. When the Boolean argument is False, at most ten data
' rows are written. Errors are handled inline through On Error Resume Next, with Err.Number
' checked after each step whose failure matters.
Option Strict Off
Option Explicit On

Imports ValroTro
Imports Microsoft.Win32
Imports System.Security.Cryptography

Partial Public Class DataHandler
	
	''' <summary>
	''' Returns True only when no record's Update raised an error. A row whose field assignment
	''' failed is logged and cancelled, but that does not make the result False. A failed open shows
	''' a message box and returns False.
	''' </summary>
	Private Function ExportAsMDB(ByVal ABlnFullVersion As Boolean) As Boolean
		On Error Resume Next

        '//This function will be exporting the data to MDB
		
		Dim lintCLoop As Short
		Dim lintRLoop As Integer
		Dim lblnNullwrite As Boolean
		Dim lblnSaveFailed As Boolean
		Dim lintLoopCount As Integer
		Dim lrsDb As Object
		Dim lcndb As Object
        Dim lstrFileName As String
        Dim lstrSQl As String
        Dim lstrIType As String
        Dim lstrI As String
		
        lstrIType = ""
        lstrI = ""
        lstrSQl = ""
		
		ExportAsMDB = False
        lstrFileName = Gstr_ExportPath & "\" & GStr_FileName & "." & Gstr_ExportFormat
		
		lcndb = CreateObject("ADODB.Connection")
		lrsDb = CreateObject("ADODB.Recordset")
		
        Err.Clear()


        ' The Jet 4.0 provider must find an existing database at the path; otherwise the error
        ' text is shown and nothing is written.
        lcndb.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & lstrFileName)
        If Err.Number Then
            MsgBox(Err.Description)
            Exit Function
        End If

        ' Picks the table name. For example, with SystemInfos and GStr_Tab "Tab-Host1", Mid takes
        ' the text after the first dash, giving "System Info-Host1" and so table [tblSystem
        ' Info-Host1].
        Select Case GStr_Resource
            Case "Registrys"
                lstrI = "Registry-"
                If Len(GStr_Domain) Then
                    lstrI = lstrI & GStr_Domain
                Else
                    lstrI = lstrI & GStr_Host
                End If

            Case "SystemInfos"
                lstrI = "System Info-" & Mid(GStr_Tab, InStr(GStr_Tab, "-") + 1)

            Case "NetworkConfigurations"
                lstrI = "Network Configuration-" & Mid(GStr_Tab, InStr(GStr_Tab, "-") + 1)

            Case Else
                lstrI = GStr_Tab

        End Select
       
        ' Keeps the text before "(" and drops the character just before it. For example, "Sales
        ' (3)" has "(" at 7, so Mid(1, 5) gives "Sales".
        If GStr_Resource = "Reports" Then
            If InStr(GStr_Tab, "(") Then
                lstrI = Mid(GStr_Tab, 1, InStr(GStr_Tab, "(") - 2)
            End If
       
        End If

        ' Closing brackets are stripped so the name cannot end the bracketed identifier early.
        lrsDb.Open("Select * from [tbl" & Replace(lstrI, "]", "") & "]", lcndb, modGlob.CursorTypeEnum.adOpenForwardOnly, modGlob.LockTypeEnum.adLockOptimistic)

		
		If Err.Number Then
			MsgBox(Err.Description)
			lcndb.Close()
			lcndb = Nothing
			lrsDb = Nothing
			Exit Function
		End If
		
        ' lstrI is reused here. For other resources, each record also gets a "Domain Name" or
        ' "Host Name" column holding the domain when one is set, or otherwise the host.
        If GStr_Resource <> "Reports" And GStr_Resource <> "Registrys" Then
            lstrIType = IIf(Len(GStr_Domain), "Domain Name", "Host Name")
            lstrI = IIf(Len(GStr_Domain), GStr_Domain, GStr_Host)
        End If

		' With 25 grid rows there are 24 data rows: the full version writes 24 and the short one
		' writes 10. With 6 rows, both write 5.
		lintLoopCount = IIf(ABlnFullVersion, GFrm.grd1.Rows - 1, IIf(GFrm.grd1.Rows - 1 < 10, GFrm.grd1.Rows - 1, 10))
		
		For lintRLoop = 1 To lintLoopCount
			
			lblnNullwrite = False
			
			lrsDb.AddNew()
			
			For lintCLoop = 1 To GFrm.grd1.Cols - 1
				
                If GStr_Resource <> "Reports" And GStr_Resource <> "Registrys" Then
                    lrsDb(lstrIType) = lstrI
                End If
				
                ' The target field is named by the header text in row 0 of the same column.
                lrsDb(GFrm.grd1.Get_TextMatrix(0, lintCLoop)) = GFrm.grd1.Get_TextMatrix(lintRLoop, lintCLoop)
										
				' Any failed field assignment marks the row so it is cancelled instead of saved.
				If Err.Number Then
                    WriteToLog(Err.Number, Err.Description, "DataHandler", GStr_Tab & "- ExportAsMDB")
					lblnNullwrite = True
                    Err.Clear()
                End If
				
			Next lintCLoop
			
			If Not lblnNullwrite Then
				lrsDb.Update()
				' Err is cleared again after CancelUpdate so that call's own error does not mark
				' the next field as failed.
				If Err.Number Then
					WriteToLog(Err.Number, Err.Description, "DataHandler", GStr_Tab & "- ExportAsMDB")
					lblnSaveFailed = True
					Err.Clear()
					lrsDb.CancelUpdate()
					Err.Clear()
				End If
			Else
				lrsDb.CancelUpdate()
			End If
		Next lintRLoop
		lrsDb.Close()
		lcndb.Close()
		lcndb = Nothing
		lrsDb = Nothing
		ExportAsMDB = Not lblnSaveFailed
		
	End Function
	
	
	''' <summary>
	''' Returns False only when the file cannot be opened, with no message. Once it opens, the
	''' result is True whatever happens during the writes.
	''' </summary>
	Private Function ExportAsHTML(ByVal ABlnFullVersion As Boolean) As Boolean
		On Error Resume Next

        '//This function will be exporting the data to HTML
		
		Dim lintCLoop As Short
		Dim lintRLoop As Integer
		Dim lintC() As Short
		Dim lstrDBValue As String
		
		ReDim lintC(GFrm.grd1.Cols - 1)
		ExportAsHTML = False
		Dim lintFileNo As Short
        Dim llngLoopCount As Integer
        Dim strFileName As String

        lintFileNo = FreeFile()

        strFileName = Gstr_ExportPath & "\" & GStr_FileName & "." & Gstr_ExportFormat

		Err.Clear()
		' Append mode lets successive calls add sections to the same file; no document-level HTML
		' tags are written here.
		FileOpen(lintFileNo, strFileName, OpenMode.Append)
		
		If Err.Number Then
			Exit Function
		End If
		
        If GStr_Resource <> "Reports" Then
            PrintLine(lintFileNo, "       <b>" & IIf(Len(GStr_Domain), GStr_Domain, GStr_Host) & "</b><br>")
        End If

		' A single row means only the header row exists, so a notice is written instead of a
		' table.
		If GFrm.grd1.Rows = 1 Then
			PrintLine(lintFileNo, "     <Font Color='Red'>Report collection was either canceled/no data is available</Font><br><br>")
		Else
		
			PrintLine(lintFileNo, "       <Table border=1 cellspacing=1 Style='Margin-Top:5;Border-Collapse:Collapse'>")
			PrintLine(lintFileNo, "       <Tr>")
			
			For lintCLoop = 1 To GFrm.grd1.Cols - 1
				PrintLine(lintFileNo, "       <Td align=center style='background-color:#d4d0c8;border-style:outset;'>" & GFrm.grd1.Get_TextMatrix(0, lintCLoop) & "</Td>")
			Next lintCLoop
			
			PrintLine(lintFileNo, "       </Tr>")
			
			llngLoopCount = IIf(ABlnFullVersion, GFrm.grd1.Rows - 1, IIf(GFrm.grd1.Rows - 1 < 10, GFrm.grd1.Rows - 1, 10))
			
			For lintRLoop = 1 To llngLoopCount
				
				PrintLine(lintFileNo, "       <Tr>")
				
				For lintCLoop = 1 To GFrm.grd1.Cols - 1
					
					' Angle brackets are escaped so cell text is shown literally rather than
					' parsed as markup.
					lstrDBValue = Replace(Replace(GFrm.grd1.Get_TextMatrix(lintRLoop, lintCLoop), "<", "&lt;"), ">", "&gt;")
					
					' Empty cells get a non-breaking space so the cell still renders with its
					' border.
					If lstrDBValue = "" Then
						lstrDBValue = "&nbsp;"
					End If
					
	                PrintLine(lintFileNo, "       <Td style='background-color:White;'>" & lstrDBValue & "</Td>")
				Next lintCLoop
				
	            PrintLine(lintFileNo, "       </Tr>")
	        Next lintRLoop

	        PrintLine(lintFileNo, "       </Table>")
	        PrintLine(lintFileNo, "<br>")
		End If
		
		FileClose(lintFileNo)
		
		ExportAsHTML = True
		
		Exit Function
		
	End Function
End Class
