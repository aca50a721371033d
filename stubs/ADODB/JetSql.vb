' Stand-in for the Microsoft Jet 4.0 OLE DB provider behind ADODB/ADOX: a Jet database path is
' opened as a SQLite file at the same path (Mono.Data.Sqlite over libsqlite3), and the Jet SQL
' the program sends is turned into SQLite SQL where SQLite lacks the construct. Values come back
' as the .NET types Jet would give for the column's declared Jet type.
Namespace ADODB

    Friend Module JetSql

        ' Jet and ADO error numbers the callers test for (HRESULTs; 0x800A.... map to Err.Number 3xxx).
        Friend Const E_FAIL As Integer = -2147467259
        Friend Const DB_E_ERRORSINCOMMAND As Integer = -2147217900
        Friend Const DB_E_NOTABLE As Integer = -2147217865
        Friend Const DB_E_PARAMNOTOPTIONAL As Integer = -2147217904
        Friend Const DB_E_ALREADYEXISTS As Integer = -2147217897
        Friend Const adErrItemNotFound As Integer = &H800A0CC1      ' 3265
        Friend Const adErrNoCurrentRecord As Integer = &H800A0BCD   ' 3021
        Friend Const adErrFeatureNotAvailable As Integer = &H800A0CB3 ' 3251
        Friend Const adErrObjectClosed As Integer = &H800A0E78      ' 3704
        Friend Const adErrObjectOpen As Integer = &H800A0E79        ' 3705
        Friend Const adErrInvalidConnection As Integer = &H800A0E7D ' 3709

        Friend Const DateFormat As String = "yyyy-MM-dd HH:mm:ss"

        Friend Function AdoError(ByVal hr As Integer, ByVal message As String) As COMException
            Return New COMException(message, hr)
        End Function

        ''' <summary>An SQLite failure as the Jet error the callers expect.</summary>
        Friend Function JetError(ByVal ex As Exception) As Exception
            If TypeOf ex Is COMException Then Return ex
            Dim msg As String = ex.Message.Replace(vbCrLf, " ").Replace(vbLf, " ")
            Dim hr As Integer = E_FAIL
            If msg.Contains("no such column") Then
                hr = DB_E_PARAMNOTOPTIONAL
            ElseIf msg.Contains("no such table") Then
                hr = DB_E_NOTABLE
            ElseIf msg.Contains("already exists") OrElse msg.Contains("syntax error") OrElse msg.Contains("near """) Then
                hr = DB_E_ERRORSINCOMMAND
            End If
            Return New COMException(msg, hr)
        End Function

        ''' <summary>The file named by "Data Source=" (or the whole string when it holds no '='),
        ''' with '\' turned into '/' and each existing path part matched without regard to case.</summary>
        Friend Function DataSourcePath(ByVal connectionString As String) As String
            Dim path As String = connectionString
            If connectionString.Contains("=") Then
                path = ""
                For Each part As String In connectionString.Split(";"c)
                    Dim eq As Integer = part.IndexOf("="c)
                    If eq > 0 AndAlso String.Equals(part.Substring(0, eq).Trim(), "Data Source", StringComparison.OrdinalIgnoreCase) Then
                        path = part.Substring(eq + 1)
                    End If
                Next
            End If
            path = path.Trim().Trim(""""c).Replace("\"c, "/"c)
            Return MatchCase(path)
        End Function

        Private Function MatchCase(ByVal path As String) As String
            Dim parts As String() = path.Split("/"c)
            Dim current As String = If(path.StartsWith("/"), "/", "")
            For i As Integer = 0 To parts.Length - 1
                If parts(i).Length = 0 Then Continue For
                Dim candidate As String = current & parts(i)
                If Not (IO.File.Exists(candidate) OrElse IO.Directory.Exists(candidate)) Then
                    Dim dir As String = If(current.Length = 0, ".", current)
                    If IO.Directory.Exists(dir) Then
                        For Each entry As String In IO.Directory.GetFileSystemEntries(dir)
                            If String.Equals(IO.Path.GetFileName(entry), parts(i), StringComparison.OrdinalIgnoreCase) Then
                                candidate = current & IO.Path.GetFileName(entry)
                                Exit For
                            End If
                        Next
                    End If
                End If
                current = candidate & If(i < parts.Length - 1, "/", "")
            Next
            Return current
        End Function

        Friend Function OpenFile(ByVal path As String, ByVal mustExist As Boolean) As SqliteConnection
            If mustExist AndAlso Not IO.File.Exists(path) Then
                Throw AdoError(E_FAIL, "Could not find file '" & path & "'.")
            End If
            Dim builder As New SqliteConnectionStringBuilder()
            builder.DataSource = path
            Dim db As New SqliteConnection(builder.ConnectionString)
            Try
                db.Open()
            Catch ex As Exception
                Throw JetError(ex)
            End Try
            Return db
        End Function

        ''' <summary>Jet SQL as SQLite SQL. Nothing for a statement SQLite needs no run for
        ''' (ALTER COLUMN: SQLite columns have no size to change).</summary>
        Friend Function Translate(ByVal sql As String) As String
            Dim out As New Text.StringBuilder(sql.Length + 16)
            Dim limit As String = Nothing
            Dim lastWord As String = ""
            Dim i As Integer = 0
            While i < sql.Length
                Dim c As Char = sql(i)
                If c = "'"c OrElse c = "["c Then
                    Dim close As Char = If(c = "["c, "]"c, "'"c)
                    Dim j As Integer = i + 1
                    While j < sql.Length
                        If sql(j) = close Then
                            If close = "'"c AndAlso j + 1 < sql.Length AndAlso sql(j + 1) = "'"c Then
                                j += 1
                            Else
                                Exit While
                            End If
                        End If
                        j += 1
                    End While
                    out.Append(sql, i, Math.Min(j + 1, sql.Length) - i)
                    i = j + 1
                ElseIf c = """"c Then
                    ' Jet reads "text" as a string literal; SQLite reads it as a name.
                    Dim j As Integer = sql.IndexOf(""""c, i + 1)
                    If j < 0 Then j = sql.Length
                    out.Append("'"c).Append(sql.Substring(i + 1, j - i - 1).Replace("'", "''")).Append("'"c)
                    i = j + 1
                ElseIf c = "#"c Then
                    Dim j As Integer = sql.IndexOf("#"c, i + 1)
                    Dim d As Date
                    If j > i AndAlso Date.TryParse(sql.Substring(i + 1, j - i - 1), CultureInfo.InvariantCulture, DateTimeStyles.None, d) Then
                        out.Append("'"c).Append(d.ToString(DateFormat, CultureInfo.InvariantCulture)).Append("'"c)
                        i = j + 1
                    Else
                        out.Append(c)
                        i += 1
                    End If
                ElseIf c = "&"c Then
                    out.Append("||")
                    i += 1
                ElseIf Char.IsLetter(c) OrElse c = "_"c Then
                    Dim j As Integer = i
                    While j < sql.Length AndAlso (Char.IsLetterOrDigit(sql(j)) OrElse sql(j) = "_"c)
                        j += 1
                    End While
                    Dim word As String = sql.Substring(i, j - i)
                    Dim rest As String = sql.Substring(j).TrimStart()
                    Select Case word.ToUpperInvariant()
                        Case "TRUE"
                            out.Append("-1")
                        Case "FALSE"
                            out.Append("0")
                        Case "UCASE"
                            out.Append("upper")
                        Case "LCASE"
                            out.Append("lower")
                        Case "NOW", "DATE"
                            Dim m As Match = Regex.Match(sql.Substring(j), "^\s*\(\s*\)")
                            If m.Success Then
                                out.Append(If(word.ToUpperInvariant() = "NOW", "datetime('now','localtime')", "(date('now','localtime') || ' 00:00:00')"))
                                j += m.Length
                            Else
                                out.Append(word)
                            End If
                        Case "TOP"
                            Dim m As Match = Regex.Match(sql.Substring(j), "^\s+(\d+)")
                            If m.Success AndAlso (lastWord = "SELECT" OrElse lastWord = "DISTINCT") Then
                                limit = m.Groups(1).Value
                                j += m.Length
                            Else
                                out.Append(word)
                            End If
                        Case "NULL"
                            ' Jet reads "x <> null" as "x is not null"; SQLite finds no row.
                            Dim ne As Match = Regex.Match(out.ToString(), "<>\s*$")
                            If ne.Success Then out.Length = ne.Index : out.Append("is not ")
                            out.Append(word)
                        Case "DELETE"
                            out.Append(word)
                            Dim m As Match = Regex.Match(sql.Substring(j), "^\s*\*")
                            If m.Success Then j += m.Length
                        Case Else
                            out.Append(word)
                    End Select
                    lastWord = word.ToUpperInvariant()
                    i = j
                Else
                    out.Append(c)
                    i += 1
                End If
            End While
            Dim result As String = out.ToString().Trim()
            If limit IsNot Nothing Then result = result.TrimEnd(";"c) & " LIMIT " & limit

            If Regex.IsMatch(result, "^ALTER\s+TABLE\s+.+?\s+ALTER\s+COLUMN\s", RegexOptions.IgnoreCase Or RegexOptions.Singleline) Then
                Return Nothing
            End If
            Dim create As Match = Regex.Match(result, "^(CREATE\s+TABLE\s+(?:\[[^\]]+\]|\S+)\s*\()(.*)\)\s*;?$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If create.Success Then
                Dim defs As New List(Of String)
                For Each def As String In SplitTopLevel(create.Groups(2).Value)
                    defs.Add(ColumnDef(def))
                Next
                Return create.Groups(1).Value & String.Join(",", defs) & ")"
            End If
            Dim add As Match = Regex.Match(result, "^(ALTER\s+TABLE\s+(?:\[[^\]]+\]|\S+)\s+ADD\s+(?:COLUMN\s+)?)(.*)$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If add.Success Then Return add.Groups(1).Value & ColumnDef(add.Groups(2).Value)
            Return result
        End Function

        Private Function SplitTopLevel(ByVal text As String) As List(Of String)
            Dim parts As New List(Of String)
            Dim depth As Integer = 0
            Dim start As Integer = 0
            Dim quoted As Boolean = False
            For i As Integer = 0 To text.Length - 1
                Select Case text(i)
                    Case "["c : If Not quoted Then depth += 1
                    Case "]"c : If Not quoted Then depth -= 1
                    Case "("c : If Not quoted Then depth += 1
                    Case ")"c : If Not quoted Then depth -= 1
                    Case "'"c : quoted = Not quoted
                    Case ","c
                        If depth = 0 AndAlso Not quoted Then
                            parts.Add(text.Substring(start, i - start))
                            start = i + 1
                        End If
                End Select
            Next
            parts.Add(text.Substring(start))
            Return parts
        End Function

        ''' <summary>A Jet column definition with SQLite storage that keeps Jet's behaviour:
        ''' text compares without case, Memo keeps text affinity, Counter numbers itself.</summary>
        Private Function ColumnDef(ByVal def As String) As String
            Dim m As Match = Regex.Match(def, "^\s*(\[[^\]]+\]|\w+)\s+(\w+)(\s*\(\s*\d+\s*\))?(.*)$", RegexOptions.Singleline)
            If Not m.Success Then Return def
            Dim name As String = m.Groups(1).Value
            Dim size As String = m.Groups(3).Value.Replace(" ", "")
            Dim rest As String = m.Groups(4).Value
            Select Case m.Groups(2).Value.ToUpperInvariant()
                Case "MEMO", "LONGTEXT", "LONGCHAR", "NOTE", "NTEXT"
                    Return name & " LongText COLLATE NOCASE" & rest
                Case "TEXT", "CHAR", "VARCHAR", "NVARCHAR", "NCHAR", "STRING", "CHARACTER", "ALPHANUMERIC"
                    Return name & " " & m.Groups(2).Value & size & " COLLATE NOCASE" & rest
                Case "COUNTER", "AUTOINCREMENT", "IDENTITY"
                    Return name & " INTEGER PRIMARY KEY AUTOINCREMENT" & rest
                Case Else
                    Return def
            End Select
        End Function

        Private Function BaseType(ByVal declType As String) As String
            If declType Is Nothing Then Return ""
            Dim m As Match = Regex.Match(declType, "^\s*(\w+)")
            Return If(m.Success, m.Groups(1).Value.ToUpperInvariant(), "")
        End Function

        ''' <summary>The ADO DataTypeEnum value for a declared Jet type (or the value's type).</summary>
        Friend Function AdoType(ByVal declType As String, ByVal sample As Object) As Integer
            Select Case BaseType(declType)
                Case "TEXT", "CHAR", "VARCHAR", "NVARCHAR", "NCHAR", "STRING", "CHARACTER", "ALPHANUMERIC" : Return 202
                Case "LONGTEXT", "MEMO", "LONGCHAR", "NOTE", "NTEXT" : Return 203
                Case "YESNO", "BIT", "BOOLEAN", "LOGICAL", "BOOL" : Return 11
                Case "BYTE", "TINYINT" : Return 17
                Case "SHORT", "SMALLINT" : Return 2
                Case "LONG", "INT", "INTEGER", "COUNTER", "AUTOINCREMENT" : Return 3
                Case "SINGLE", "REAL" : Return 4
                Case "DOUBLE", "NUMBER", "FLOAT", "NUMERIC" : Return 5
                Case "CURRENCY", "MONEY" : Return 6
                Case "DATETIME", "DATE", "TIME", "TIMESTAMP" : Return 7
            End Select
            If TypeOf sample Is Integer Then Return 3
            If TypeOf sample Is Long Then Return 20
            If TypeOf sample Is Double Then Return 5
            If TypeOf sample Is Date Then Return 7
            Return 202
        End Function

        ''' <summary>The .NET type Jet hands out for a declared type (Nothing when unknown).</summary>
        Friend Function ClrType(ByVal declType As String) As Type
            Select Case AdoType(declType, Nothing)
                Case 11 : Return GetType(Boolean)
                Case 17 : Return GetType(Byte)
                Case 2 : Return GetType(Short)
                Case 3 : Return GetType(Integer)
                Case 4 : Return GetType(Single)
                Case 5 : Return GetType(Double)
                Case 6 : Return GetType(Decimal)
                Case 7 : Return GetType(Date)
            End Select
            If BaseType(declType).Length = 0 Then Return Nothing
            Return GetType(String)
        End Function

        ''' <summary>A stored SQLite value as the .NET value Jet gives for the declared type.</summary>
        Friend Function FromDb(ByVal value As Object, ByVal declType As String) As Object
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return DBNull.Value
            Dim target As Type = ClrType(declType)
            Try
                If target Is Nothing Then
                    If TypeOf value Is Long AndAlso CLng(value) >= Integer.MinValue AndAlso CLng(value) <= Integer.MaxValue Then Return CInt(value)
                    Return value
                ElseIf target Is GetType(Date) Then
                    If TypeOf value Is Date Then Return value
                    Dim d As Date
                    Dim s As String = Convert.ToString(value, CultureInfo.InvariantCulture)
                    If Date.TryParseExact(s, {DateFormat, "yyyy-MM-dd HH:mm:ss.FFFFFFF", "yyyy-MM-dd"}, CultureInfo.InvariantCulture, DateTimeStyles.None, d) _
                        OrElse Date.TryParse(s, d) OrElse Date.TryParse(s, CultureInfo.InvariantCulture, DateTimeStyles.None, d) Then Return d
                    Return value
                ElseIf target Is GetType(Boolean) Then
                    If TypeOf value Is String Then Return CBool(value)
                    Return Convert.ToDouble(value) <> 0
                ElseIf target Is GetType(String) Then
                    Return Convert.ToString(value, CultureInfo.InvariantCulture)
                Else
                    Return Convert.ChangeType(value, target, CultureInfo.InvariantCulture)
                End If
            Catch ex As Exception When TypeOf ex Is FormatException OrElse TypeOf ex Is InvalidCastException OrElse TypeOf ex Is OverflowException
                Return value
            End Try
        End Function

        ''' <summary>A .NET value as it is stored: dates as text that sorts, Jet's True as -1.</summary>
        Friend Function ToDb(ByVal value As Object, Optional ByVal declType As String = Nothing) As Object
            If TypeOf value Is Field Then value = DirectCast(value, Field).Value
            If value Is Nothing OrElse TypeOf value Is DBNull OrElse TypeOf value Is Reflection.Missing Then Return DBNull.Value
            Dim target As Type = ClrType(declType)
            If TypeOf value Is String AndAlso target IsNot Nothing AndAlso target IsNot GetType(String) Then
                value = FromDb(value, declType)
            End If
            If TypeOf value Is Date Then Return DirectCast(value, Date).ToString(DateFormat, CultureInfo.InvariantCulture)
            If TypeOf value Is Boolean Then Return If(CBool(value), -1, 0)
            Return value
        End Function

        Friend Function IsMissing(ByVal value As Object) As Boolean
            Return value Is Nothing OrElse TypeOf value Is Reflection.Missing
        End Function

        ''' <summary>Reads one column without Mono.Data.Sqlite's own date parsing, which knows only
        ''' ISO text.</summary>
        Friend Function RawValue(ByVal reader As SqliteDataReader, ByVal i As Integer) As Object
            Try
                Return reader.GetValue(i)
            Catch ex As FormatException
                Return reader.GetString(i)
            End Try
        End Function

        Friend Function NewCommand(ByVal db As SqliteConnection, ByVal sql As String, ByVal values As IList(Of Object)) As SqliteCommand
            Dim cmd As SqliteCommand = db.CreateCommand()
            cmd.CommandText = sql
            If values IsNot Nothing Then
                For Each v As Object In values
                    cmd.Parameters.Add(New SqliteParameter() With {.Value = ToDb(v)})
                Next
            End If
            Return cmd
        End Function

    End Module

End Namespace
