' Holds the exporter form's helpers for sizing grid columns to their text and for filling and
' reading Jet tables of domains and servers through late-bound ADO and ARKInfo COM objects.
' GetDomains and GetDCName both call HasData first and ask ARKInfo to populate a table only when
' the query finds no rows, so the tables act as a cache. The forced flag on GetDomains empties
' both tables before that check, which makes a refill happen.
Partial Friend Class frmExporter
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' The first pass measures every cell from column 1 onward and keeps the widest padded text per
	''' column. The second pass limits each column to half the grid width. Example: with a grid
	''' width of 4000 and widest text of 2600, the column becomes 2000 and its rows are made taller.
	''' </summary>
	Private Sub AlignGrids(ByRef Grd As Object)
		Dim i As Short
        Dim j As Short
        Dim mint_RowHeight As Short
        Dim l_Int_Width As Short
        ' The array is sized Cols so that every index j up to Cols-1 fits.
        Dim mlng_ColMax(CInt(Grd.Cols)) As Double
		If Grd.Rows = 0 Then Exit Sub
		For i = 0 To Grd.Rows - 1
			For j = 1 To Grd.Cols - 1
				l_Int_Width = Grd.Parent.TextWidth(Grd.get_TextMatrix(i, j) & "    ")
				' Selecting the cell is needed so that CellFontBold reports this cell's font.
				Grd.Row = i
				Grd.Col = j
                If Grd.CellFontBold Then
                    Grd.Parent.FontBold = True
                    l_Int_Width = Grd.Parent.TextWidth(Grd.get_TextMatrix(i, j) & "     ")
                    Grd.Parent.FontBold = False
                End If
				If mlng_ColMax(j) < l_Int_Width Then mlng_ColMax(j) = l_Int_Width
			Next j
		Next i
		mint_RowHeight = Grd.get_RowHeight(0)
		For j = 1 To Grd.Cols - 1
			If mlng_ColMax(j) > Grd.Width / 2 Then
				Grd.set_ColWidth(j, Grd.Width / 2)
				For i = 1 To Grd.Rows - 1
					' A row already doubled for an earlier capped column no longer matches row 0's
					' height, so it is not doubled again.
					If Grd.get_RowHeight(i) = mint_RowHeight Then Grd.set_RowHeight(i, mint_RowHeight * 2)
				Next 
			Else
				Grd.set_ColWidth(j, mlng_ColMax(j))
			End If
		Next j
	End Sub

    Private Sub GetDomains(Optional ByRef ABForced As Boolean = False)

        Dim l_obj_ARKInfo As Object
        Dim pobj_Conn As Object

        ' A failing statement is skipped and the routine carries on with the next one.
        On Error GoTo Exit_Proc

        If ABForced = True Then
            pobj_Conn = CreateObject("ADODB.Connection")
            pobj_Conn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & gobj_DataHandler.DBName("Reports"))
            pobj_Conn.Execute("Delete from tblDomains")
            pobj_Conn.Execute("Delete from tblServers")
            pobj_Conn.Close()
            pobj_Conn = Nothing
        End If

        With Me
            If .HasData("Select * from tblDomains", gobj_DataHandler.DBName("Reports")) = False Then
                l_obj_ARKInfo = CreateObject("ARKSupport70.ARKInfo")
                l_obj_ARKInfo.ErrorLogFileName = CurrentPath("SELLETOErrorLog.Log", True)
                l_obj_ARKInfo.GetDomainList(gobj_DataHandler.DBName("Reports"))
                l_obj_ARKInfo = Nothing
            End If
        End With

        Exit Sub

Exit_Proc:
        Resume Next

    End Sub

    Private Sub GetComputersInDomain(ByRef strDomain As String)
        Dim l_obj_ARKInfo As Object
        l_obj_ARKInfo = CreateObject("ARKSupport70.ARKInfo")
        l_obj_ARKInfo.ErrorLogFileName = CurrentPath("SELLETOErrorLog.Log", True)
        l_obj_ARKInfo.GetComputersInDomain(strDomain, gobj_DataHandler.DBName("Reports"))
        l_obj_ARKInfo = Nothing
    End Sub

    Private Function HasData(ByRef AStr_Query As String, ByRef AStr_DbFullName As String) As Boolean
        On Error GoTo Exit_Proc
        Dim L_Bool_Out As Boolean = False
        Dim l_Obj_Conn As Object = CreateObject("ADODB.Connection")
        Dim l_Obj_Rs As Object = CreateObject("ADODB.Recordset")
        l_Obj_Conn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & AStr_DbFullName)
        l_Obj_Rs.Open(AStr_Query, l_Obj_Conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        ' On any error the result stays False, and both objects are still closed below.
        L_Bool_Out = Not (l_Obj_Rs.EOF)
Exit_Proc:
        Call CloseRecordset(l_Obj_Rs, True)
        Call CloseConnection(l_Obj_Conn)
        HasData = L_Bool_Out
    End Function

    ''' <summary>
    ''' The search restarts one character after each hit, so overlapping matches count: "aaa"
    ''' searched for "aa" finds positions 1 and 2 and returns 2.
    ''' </summary>
    Private Function Occurs(ByVal AStr_Source As String, ByVal AStr_Search As String) As Short
        Dim L_Int_Pos As Short
        Dim l_Int_Out As Short
        L_Int_Pos = 0
        l_Int_Out = 0
        Do
            L_Int_Pos = InStr(L_Int_Pos + 1, AStr_Source, AStr_Search)
            ' The loop also counts its final, failed search, and the subtraction below removes it.
            l_Int_Out = l_Int_Out + 1
        Loop While L_Int_Pos <> 0
        Occurs = l_Int_Out - 1
    End Function

    Private Function GetDCName(ByRef strDomainName As String) As String


        Dim l_Obj_ARKInfo As Object = Nothing
        Dim Conn As Object = Nothing
        Dim Rs As Object = Nothing
        Dim l_Str_Out As String = ""

        With Me
            ' Doubling single quotes keeps the domain name inside the SQL string literal.
            If Not .HasData("Select * from tblServers where [Domain Name]='" & Replace(strDomainName, "'", "''") & "'", CurrentPath("ARKMain.lst", True)) Then

                l_Obj_ARKInfo = CreateObject("ARKSupport70.ARKInfo")
                l_Obj_ARKInfo.ErrorLogFileName = CurrentPath("SELLETOErrorLog.Log", True)
                l_Obj_ARKInfo.GetComputersInDomain(strDomainName, CurrentPath("ARKMain.lst", True))
                l_Obj_ARKInfo = Nothing
            End If
        End With

        Conn = CreateObject("ADODB.Connection")
        Rs = CreateObject("ADODB.Recordset")

        Conn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & CurrentPath("ARKMain.lst", True))
        ' A nonzero State means the connection opened.
        If Conn.State Then
            Rs.Open("Select * from tblServers where [Domain Name]='" & Replace(strDomainName, "'", "''") & "' and [Server Type] = 'DC'", Conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
            If Rs.State Then
                If Not Rs.EOF Then
                    ' Only the first DC row is used, and the result stays empty when the domain
                    ' has no DC.
                    l_Str_Out = Rs("Host Name").value
                End If
                Rs.Close()
                Rs = Nothing
            End If
            Conn.Close()
            Conn = Nothing
        End If

        Return l_Str_Out
    End Function

End Class
