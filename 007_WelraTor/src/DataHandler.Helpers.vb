Imports System.io

Partial Public Class DataHandler

#Region "Class Variables"
    'these variables are visible outside class
    Public IsDC As Boolean = False
#End Region

#Region "Private functions"


    ''' <summary>
    ''' Writes each grid row as a &lt;Properties&gt; block of header-named &lt;Property&gt; values,
    ''' wrapped in a domain or host element unless the resource is "Reports".
    ''' </summary>
    Private Function ExportConnections(ByVal Aobl_SnapShot As Boolean) As Boolean
        'this function will export the rows in the vsFlex grid to notepad if
        'export is canceled export what is collected
        On Error Resume Next
        Dim Lint_FFile, Lint_Rows As Short
        Dim Lint_Cols As Integer
        Dim Lint_ColList(GFrm.grd1.Cols - 1) As Short
        Dim Lint_Max As Integer
        Dim Lstr_Append As String

        ExportConnections = False

        ' Get the next free file number
        Lint_FFile = FreeFile()

        'check if export file exists
        Err.Clear()
        Lstr_Append = Gstr_ExportPath & "\" & GStr_FileName & "." & Gstr_ExportFormat
        ' Append mode adds each export to whatever the file already holds. If the file cannot be
        ' opened, the function returns False and writes nothing.
        FileOpen(Lint_FFile, Lstr_Append, OpenMode.Append)
        If Err.Number Then
            Exit Function
        End If

        'resource name to be part of export file name or item inserted into 
        If GStr_Resource <> "Reports" Then
            ' The domain name is used when set, otherwise the host name.
            PrintLine(Lint_FFile, "<" & XmlElementName(IIf(Len(GStr_Domain) <> 0, GStr_Domain, GStr_Host)) & ">")
        End If

        'check for no reports/checked in 
        If GFrm.grd1.Rows = 1 Then
            PrintLine(Lint_FFile, "Report collection was either canceled/no data is available.")
        Else
            'write back the values to notepad for each row in the grid
            Lint_Max = IIf(Aobl_SnapShot, GFrm.grd1.Rows - 1, IIf(GFrm.grd1.Rows - 1 < 10, GFrm.grd1.Rows - 1, 10))
            ' The outer counter walks data rows from 1, because row 0 holds the column headers.
            ' The inner counter walks columns from 1.
            For Lint_Cols = 1 To Lint_Max
                'resource name to be part of export file name or item inserted into 
                PrintLine(Lint_FFile, "   <Properties>")
                For Lint_Rows = 1 To GFrm.grd1.Cols - 1
                    Print(Lint_FFile, "       <Property Name=" & Quotes(GFrm.grd1.Get_TextMatrix(0, Lint_Rows)) & ">")
                    ' Escape ampersands before angle brackets, so the "&" inside the inserted
                    ' "&lt;" and "&gt;" is not escaped a second time.
                    PrintLine(Lint_FFile, Replace(Replace(Replace(GFrm.grd1.Get_TextMatrix(Lint_Cols, Lint_Rows), "&", "&amp;"), "<", "&lt;"), ">", "&gt;") & "</Property>")
                Next

                PrintLine(Lint_FFile, "   </Properties>")
            Next
        End If
        If GStr_Resource <> "Reports" Then
            PrintLine(Lint_FFile, "</" & XmlElementName(IIf(Len(GStr_Domain) <> 0, GStr_Domain, GStr_Host)) & ">")
        End If

        FileClose(Lint_FFile)
        ExportConnections = True
    End Function

    ' An XML element name cannot begin with a digit, so such a name is given a leading underscore.
    Private Function XmlElementName(ByVal AStr_Name As String) As String
        If Len(AStr_Name) > 0 AndAlso Char.IsDigit(AStr_Name, 0) Then
            Return "_" & AStr_Name
        End If
        Return AStr_Name
    End Function
    ''' <summary>
    ''' Writes one comma-separated line per grid row. Every field, including the last, is followed
    ''' by a comma.
    ''' </summary>
    Private Function ExportGrid(ByVal Aobl_SnapShot As Boolean) As Boolean
        'this function will export the rows in the vsFlex grid to notepad if
        'export is canceled export what is collected
        On Error Resume Next
        Dim Lint_FFile, Lint_Cols As Short
        Dim Lint_Rows As Integer
        Dim Lint_Max As Integer
        Dim Lstr_Append, Lstr_Value As String
        Dim Lstr_Header As String = ""

        ExportGrid = False

        Lstr_Append = Gstr_ExportPath & "\" & GStr_FileName & "." & Gstr_ExportFormat

        ' Get the next free file number
        Lint_FFile = FreeFile()

        'check if export file exists
        Err.Clear()
        FileOpen(Lint_FFile, Lstr_Append, OpenMode.Append)
        If Err.Number Then
            Exit Function
        End If

        'check first for no reports/checked in 
        If GFrm.grd1.Rows <> 1 Then
            'setup the header
            If Not GStr_Resource = "Reports" And Not GStr_Resource = "Registrys" Then
                Lstr_Header = IIf(Len(GStr_Domain) <> 0, GStr_Domain, GStr_Host)
            End If

            'write back the values to notepad for each row in the grid
            Lint_Max = IIf(Aobl_SnapShot, GFrm.grd1.Rows - 1, IIf(GFrm.grd1.Rows - 1 < 10, GFrm.grd1.Rows - 1, 10))
            For Lint_Rows = 1 To Lint_Max
                'resource name to be part of export file name or item inserted into 
                For Lint_Cols = 0 To GFrm.grd1.Cols - 1
                    ' Column 0 is never read from the grid. It is replaced by the domain or host,
                    ' or skipped entirely for "Reports" and "Registrys".
                    If Lint_Cols = 0 Then
                        If Not GStr_Resource = "Reports" And Not GStr_Resource = "Registrys" Then
                            Lstr_Value = Lstr_Header
                            Print(Lint_FFile, DoubleQuotes(Replace(Lstr_Value, ",", ";")) & ",")
                        End If
                    Else
                        ' Line breaks and commas are replaced so that each grid row stays one CSV
                        ' line with the same field count.
                        Lstr_Value = Replace(GFrm.grd1.Get_TextMatrix(Lint_Rows, Lint_Cols), vbCrLf, " ")
                        Print(Lint_FFile, DoubleQuotes(Replace(Lstr_Value, ",", ";")) & ",")
                    End If
                Next
                PrintLine(Lint_FFile, "")
            Next
        End If
        FileClose(Lint_FFile)
        ExportGrid = True
    End Function

    ''' <summary>
    ''' Counts consecutive rows, starting at Aint_Row, whose text in Aint_Col matches that row's.
    ''' For example, values A, A, B from the start row give 2.
    ''' </summary>
    Private Function LookupIndex(ByVal AObj_Sender As Object, ByVal Aint_Col As Short, ByRef Aint_Row As Integer) As Integer
        Dim Lint_Index, Lint_Count As Integer
        Dim Lstr_Value As String

        Lstr_Value = AObj_Sender.Get_TextMatrix(Aint_Row, Aint_Col)
        For Lint_Index = Aint_Row To AObj_Sender.Rows - 1
            If AObj_Sender.Get_TextMatrix(Lint_Index, Aint_Col) <> Lstr_Value Then
                Exit For
            Else
                Lint_Count = Lint_Count + 1
            End If
        Next
        LookupIndex = Lint_Count
        Exit Function
    End Function
    Private Sub Init()
        'initialize the following variables on the declaration
        GStr_Interactive = "Y"
    End Sub

#End Region

    Public Sub New()

        Init()

    End Sub

#Region "Public Functions"

    Public Function CollectionKey() As String
        'translate the resource into collectionkey
        If GStr_Resource = "Services" Then
            CollectionKey = "Services"
            Exit Function
        ElseIf GStr_Resource = "Applications" Then
            ' Besides returning the key, this also changes GStr_Tab.
            GStr_Tab = "Applications-Installed"
            CollectionKey = "Applications"
            Exit Function
        End If

        Select Case GStr_Tab
            Case "Users-General", "Users-Status", "Users-Logon"
                CollectionKey = "General"
            Case "Users-User-Groups"
                CollectionKey = "User-Groups"
            Case "Users-Group-Members"
                CollectionKey = "Group-Members"
            Case "Resources-Shares", "Resources-Disks", "Resources-Others"
                CollectionKey = "Resources"
            Case "SystemInfos-Components-Audio Codecs", "SystemInfos-Components-Video Codecs"
                CollectionKey = "Components-Codecs"
            Case Else
                ' Takes the text after the first hyphen, so "SystemInfos-Processor" gives
                ' "Processor". A tab with no hyphen is returned whole.
                CollectionKey = Mid(GStr_Tab, InStr(GStr_Tab, "-") + 1)
        End Select
    End Function
    Public Sub MakeDefaultTables(ByRef AObj_Cn As Object)
        ' A create that fails, for example because its table already exists, is skipped and the
        ' tables after it are still created.
        On Error Resume Next
        'make default dbase if file not exist
        'error table
        AObj_Cn.execute("Create Table [tblError]  (Src Text(255), ReportName Text(255), ErrorNumber Long, ErrorItemName Text(255), ErrorMessage Memo)", , 128)
        AObj_Cn.execute("Create Table [tblStatus] (Src Text(255), ReportName Text(255), ReportStatus Text(2),[ReportDate] Text(100))", , 128)
        AObj_Cn.execute("Create Table [tblComparison] (Category Text(255), Property Text(255), Value1 Memo, Value2 Memo, Value3 Memo, Value4 Memo, Value5 Memo, Value6 Memo, Sno Integer)", , 128)
    End Sub
    Public Function GetOs(ByVal Astr_ServerName As String) As String

        'use the new arkinfo object to call the getos function and append the results 
        Dim Lobj_ArkInfo As Object

        Lobj_ArkInfo = CreateObject("NTFSSecurityAuditorSupport.ARKInfo")
        ' No separator is added here, so GStr_Path must already end with a backslash.
        Lobj_ArkInfo.ErrorLogFileName = GStr_Path & "SELLETOErrorLog.Log"


        GetOs = Lobj_ArkInfo.GetOs(Astr_ServerName)
        Lobj_ArkInfo = Nothing

    End Function
    ''' <summary>
    ''' Only form, grid and source settings are taken. The export path, format, file name and IsDC
    ''' are left as they are.
    ''' </summary>
    Public Sub Copy(ByRef SrcObj As DataHandler)

        'copy some of the properties from source class
        GFrm = SrcObj.GFrm
        GGrid = SrcObj.GGrid
        GStr_Domain = SrcObj.GStr_Domain
        GStr_Host = SrcObj.GStr_Host
        GStr_Interactive = SrcObj.GStr_Interactive
        GStr_Resource = SrcObj.GStr_Resource
        GStr_Tab = SrcObj.GStr_Tab
        GStr_Path = SrcObj.GStr_Path

    End Sub
    
    Private Function IsTableExists(ByVal AStr_Path As String, ByRef AStr_TableName As String) As Boolean
        Dim LObj_Cat, LObj_Tb As Object
        Dim LObj_Cn As Object = Nothing
        IsTableExists = False

        ' An empty path returns False without opening a connection.
        If Len(AStr_Path) = 0 Then
            Exit Function
        End If

        LObj_Cat = CreateObject("ADOX.Catalog")
        LObj_Tb = CreateObject("ADOX.Table")
        LObj_Cn = CreateObject("ADODB.Connection")
        LObj_Cn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & AStr_Path)
        LObj_Cat.ActiveConnection = LObj_Cn


        For Each LObj_Tb In LObj_Cat.Tables
            ' Only user tables count; views and system tables are ignored.
            If LObj_Tb.Type = "TABLE" AndAlso LObj_Tb.Name = AStr_TableName Then
                IsTableExists = True
            End If
        Next LObj_Tb

        LObj_Cat = Nothing
        LObj_Tb = Nothing
        Call CloseConnection(LObj_Cn)
        LObj_Cn = Nothing
    End Function
#End Region

End Class
