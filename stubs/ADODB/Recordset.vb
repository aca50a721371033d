' Stand-in for the COM class ADODB.Recordset over a SQLite file; see JetSql.vb. The rows are read
' when the recordset opens (a static cursor); AddNew/Update/Delete write through to the base table
' of a single-table SELECT, found by the row's rowid.
Namespace ADODB

    <ComVisible(True), ProgId("ADODB.Recordset")>
    Public Class Recordset

        Private mSource As String
        Private mValues As IList(Of Object)
        Private mTable As String
        Friend Names As String()
        Friend DeclTypes As String()
        Private mRows As List(Of Object())
        Private mIds As List(Of Long)
        Private mDeleted As List(Of Boolean)
        Private mPosition As Integer
        Private mEditMode As Integer          ' 0 none, 1 editing the current row, 2 adding
        Private mPositionBeforeAdd As Integer
        Private mSaved As Object()
        Private ReadOnly mFields As Fields

        Public Property CursorLocation As Integer = 2
        Public Property CursorType As Integer = 0
        Public Property LockType As Integer = 1

        Public Sub New()
            mFields = New Fields(Me)
        End Sub

        Public Property ActiveConnection As Connection

        Public ReadOnly Property State As Integer
            Get
                Return If(mRows Is Nothing, 0, 1)
            End Get
        End Property

        ''' <summary>Source is SQL, a table name or a Command (whose parameters are used).</summary>
        Public Sub Open(Optional ByVal Source As Object = Nothing, Optional ByVal ActiveConnection As Object = Nothing, Optional ByVal CursorType As Object = Nothing, Optional ByVal LockType As Object = Nothing, Optional ByVal Options As Object = Nothing)
            If mRows IsNot Nothing Then Throw AdoError(adErrObjectOpen, "Operation is not allowed when the object is open.")
            Dim values As IList(Of Object) = Nothing
            If TypeOf Source Is Command Then
                Dim cmd As Command = DirectCast(Source, Command)
                If IsMissing(ActiveConnection) Then ActiveConnection = cmd.ActiveConnection
                values = cmd.Parameters.Values()
                Source = cmd.CommandText
            End If
            If Not IsMissing(ActiveConnection) Then Me.ActiveConnection = ActiveConnection
            If Not IsMissing(CursorType) Then Me.CursorType = CInt(CursorType)
            If Not IsMissing(LockType) Then Me.LockType = CInt(LockType)
            If Me.ActiveConnection Is Nothing OrElse Me.ActiveConnection.State = 0 Then
                Throw AdoError(adErrInvalidConnection, "The connection cannot be used to perform this operation. It is either closed or invalid in this context.")
            End If
            Dim sql As String = CStr(Source).Trim()
            If (Not IsMissing(Options) AndAlso CInt(Options) = 2) OrElse Not Regex.IsMatch(sql, "\s") Then
                sql = "SELECT * FROM [" & sql.Trim("["c, "]"c) & "]"
            End If
            Load(Me.ActiveConnection, sql, values)
        End Sub

        Friend Sub Load(ByVal cn As Connection, ByVal source As String, ByVal values As IList(Of Object))
            ActiveConnection = cn
            mSource = source
            mValues = values
            Dim sql As String = Translate(source)
            Dim oneTable As Match = Regex.Match(sql, "^SELECT\s+(?!DISTINCT\b)([^(]+?)\s+FROM\s+(\[[^\]]+\]|[\w-]+)\s*(?:$|WHERE\b|ORDER\s+BY\b)", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            mTable = Nothing
            If oneTable.Success AndAlso Not Regex.IsMatch(sql, "\b(GROUP\s+BY|UNION|JOIN)\b", RegexOptions.IgnoreCase) Then
                mTable = oneTable.Groups(2).Value
                Try
                    Read("SELECT rowid AS [__rowid], " & sql.Substring(oneTable.Groups(1).Index), True)
                    Return
                Catch ex As Exception
                    mTable = Nothing
                End Try
            End If
            Read(sql, False)
        End Sub

        Private Sub Read(ByVal sql As String, ByVal withRowId As Boolean)
            Dim first As Integer = If(withRowId, 1, 0)
            Try
                Using cmd As SqliteCommand = NewCommand(ActiveConnection.Db, sql, mValues), reader As SqliteDataReader = cmd.ExecuteReader()
                    Dim n As Integer = reader.FieldCount - first
                    Names = New String(n - 1) {}
                    DeclTypes = New String(n - 1) {}
                    For i As Integer = 0 To n - 1
                        Names(i) = reader.GetName(i + first)
                        DeclTypes(i) = reader.GetDataTypeName(i + first)
                    Next
                    mRows = New List(Of Object())
                    mIds = New List(Of Long)
                    mDeleted = New List(Of Boolean)
                    While reader.Read()
                        Dim row(n - 1) As Object
                        For i As Integer = 0 To n - 1
                            row(i) = FromDb(RawValue(reader, i + first), DeclTypes(i))
                        Next
                        mRows.Add(row)
                        mIds.Add(If(withRowId, reader.GetInt64(0), -1))
                        mDeleted.Add(False)
                    End While
                End Using
            Catch ex As Exception
                mRows = Nothing
                Throw JetError(ex)
            End Try
            mPosition = 0
            mEditMode = 0
        End Sub

        Private Sub CheckOpen()
            If mRows Is Nothing Then Throw AdoError(adErrObjectClosed, "Operation is not allowed when the object is closed.")
        End Sub

        Public ReadOnly Property EOF As Boolean
            Get
                CheckOpen()
                Return mPosition >= mRows.Count
            End Get
        End Property

        Public ReadOnly Property BOF As Boolean
            Get
                CheckOpen()
                Return mPosition < 0 OrElse RecordCount = 0
            End Get
        End Property

        Public ReadOnly Property RecordCount As Integer
            Get
                CheckOpen()
                Return mDeleted.Where(Function(d) Not d).Count()
            End Get
        End Property

        Public Sub MoveNext()
            CheckOpen()
            If EOF Then Throw AdoError(adErrNoCurrentRecord, "Either BOF or EOF is True, or the current record has been deleted. Requested operation requires a current record.")
            If mEditMode <> 0 Then Update()
            Do
                mPosition += 1
            Loop While mPosition < mRows.Count AndAlso mDeleted(mPosition)
        End Sub

        Public ReadOnly Property Fields As Fields
            Get
                Return mFields
            End Get
        End Property

        ''' <summary>rs("name") hands out the Field; rs("name") = value sets its Value.</summary>
        Default Public Property Item(ByVal Index As Object) As Object
            Get
                Return mFields(Index)
            End Get
            Set(ByVal value As Object)
                mFields(Index).Value = value
            End Set
        End Property

        Friend Function ColumnIndex(ByVal Index As Object) As Integer
            CheckOpen()
            If TypeOf Index Is String Then
                For i As Integer = 0 To Names.Length - 1
                    If String.Equals(Names(i), CStr(Index), StringComparison.OrdinalIgnoreCase) Then Return i
                Next
            Else
                Dim i As Integer = CInt(Index)
                If i >= 0 AndAlso i < Names.Length Then Return i
            End If
            Throw AdoError(adErrItemNotFound, "Item cannot be found in the collection corresponding to the requested name or ordinal.")
        End Function

        Private Function CurrentRow() As Object()
            CheckOpen()
            If mPosition < 0 OrElse mPosition >= mRows.Count OrElse mDeleted(mPosition) Then
                Throw AdoError(adErrNoCurrentRecord, "Either BOF or EOF is True, or the current record has been deleted. Requested operation requires a current record.")
            End If
            Return mRows(mPosition)
        End Function

        Friend Function GetValue(ByVal column As Integer) As Object
            Return CurrentRow()(column)
        End Function

        Friend Sub SetValue(ByVal column As Integer, ByVal value As Object)
            Dim row As Object() = CurrentRow()
            If mTable Is Nothing OrElse LockType = 1 Then Throw AdoError(adErrFeatureNotAvailable, "Current Recordset does not support updating. This may be a limitation of the provider, or of the selected locktype.")
            If mEditMode = 0 Then
                mSaved = CType(row.Clone(), Object())
                mEditMode = 1
            End If
            row(column) = FromDb(ToDb(value, DeclTypes(column)), DeclTypes(column))
        End Sub

        Public Sub AddNew()
            CheckOpen()
            If mTable Is Nothing OrElse LockType = 1 Then Throw AdoError(adErrFeatureNotAvailable, "Current Recordset does not support updating. This may be a limitation of the provider, or of the selected locktype.")
            If mEditMode <> 0 Then Update()
            Dim row(Names.Length - 1) As Object
            For i As Integer = 0 To row.Length - 1
                row(i) = DBNull.Value
            Next
            mPositionBeforeAdd = mPosition
            mRows.Add(row)
            mIds.Add(-1)
            mDeleted.Add(False)
            mPosition = mRows.Count - 1
            mEditMode = 2
        End Sub

        ''' <summary>Writes the added or changed row to the base table.</summary>
        Public Sub Update()
            CheckOpen()
            If mEditMode = 0 Then Exit Sub
            Dim row As Object() = mRows(mPosition)
            Dim columns As New List(Of String)
            Dim values As New List(Of Object)
            For i As Integer = 0 To Names.Length - 1
                If mEditMode = 2 Then
                    If TypeOf row(i) Is DBNull Then Continue For
                ElseIf Object.Equals(row(i), mSaved(i)) Then
                    Continue For
                End If
                columns.Add("[" & Names(i) & "]")
                values.Add(ToDb(row(i), DeclTypes(i)))
            Next
            Dim sql As String
            If mEditMode = 2 Then
                If columns.Count = 0 Then
                    sql = "INSERT INTO " & mTable & " DEFAULT VALUES"
                Else
                    sql = "INSERT INTO " & mTable & " (" & String.Join(", ", columns) & ") VALUES (" & String.Join(", ", columns.Select(Function(c) "?")) & ")"
                End If
            ElseIf columns.Count = 0 Then
                mEditMode = 0
                Exit Sub
            Else
                sql = "UPDATE " & mTable & " SET " & String.Join(", ", columns.Select(Function(c) c & " = ?")) & " WHERE rowid = ?"
                values.Add(mIds(mPosition))
            End If
            Try
                Using cmd As SqliteCommand = NewCommand(ActiveConnection.Db, sql, values)
                    cmd.ExecuteNonQuery()
                End Using
                If mEditMode = 2 Then
                    Using cmd As SqliteCommand = NewCommand(ActiveConnection.Db, "SELECT last_insert_rowid()", Nothing)
                        mIds(mPosition) = CLng(cmd.ExecuteScalar())
                    End Using
                    ' Defaults and counters the table filled in.
                    Using cmd As SqliteCommand = NewCommand(ActiveConnection.Db, "SELECT * FROM " & mTable & " WHERE rowid = ?", New Object() {mIds(mPosition)}), reader As SqliteDataReader = cmd.ExecuteReader()
                        If reader.Read() Then
                            For j As Integer = 0 To reader.FieldCount - 1
                                For i As Integer = 0 To Names.Length - 1
                                    If TypeOf row(i) Is DBNull AndAlso String.Equals(Names(i), reader.GetName(j), StringComparison.OrdinalIgnoreCase) Then
                                        row(i) = FromDb(RawValue(reader, j), DeclTypes(i))
                                    End If
                                Next
                            Next
                        End If
                    End Using
                End If
            Catch ex As Exception
                Throw JetError(ex)
            End Try
            mEditMode = 0
        End Sub

        Public Sub CancelUpdate()
            CheckOpen()
            If mEditMode = 2 Then
                mRows.RemoveAt(mPosition)
                mIds.RemoveAt(mPosition)
                mDeleted.RemoveAt(mPosition)
                mPosition = mPositionBeforeAdd
            ElseIf mEditMode = 1 Then
                mRows(mPosition) = mSaved
            End If
            mEditMode = 0
        End Sub

        ''' <summary>Deletes the current row from the base table; it stays current until a move.</summary>
        Public Sub Delete()
            CurrentRow()
            If mTable Is Nothing OrElse LockType = 1 Then Throw AdoError(adErrFeatureNotAvailable, "Current Recordset does not support updating. This may be a limitation of the provider, or of the selected locktype.")
            If mEditMode = 2 Then
                CancelUpdate()
                Exit Sub
            End If
            Try
                Using cmd As SqliteCommand = NewCommand(ActiveConnection.Db, "DELETE FROM " & mTable & " WHERE rowid = ?", New Object() {mIds(mPosition)})
                    cmd.ExecuteNonQuery()
                End Using
            Catch ex As Exception
                Throw JetError(ex)
            End Try
            mEditMode = 0
            mDeleted(mPosition) = True
        End Sub

        Public Sub Requery(Optional ByVal Options As Object = Nothing)
            CheckOpen()
            Load(ActiveConnection, mSource, mValues)
        End Sub

        Public Sub Close()
            CheckOpen()
            mRows = Nothing
            mEditMode = 0
        End Sub

        ''' <summary>The rows from the current one to the end, for OleDbDataAdapter.Fill.</summary>
        Friend Function FillTable(ByVal table As DataTable) As Integer
            CheckOpen()
            For i As Integer = 0 To Names.Length - 1
                If Not table.Columns.Contains(Names(i)) Then
                    Dim type As Type = ClrType(DeclTypes(i))
                    If type Is Nothing Then
                        Dim sample As Object = mRows.Select(Function(r) r(i)).FirstOrDefault(Function(v) Not TypeOf v Is DBNull)
                        type = If(sample Is Nothing, GetType(String), sample.GetType())
                    End If
                    table.Columns.Add(Names(i), type)
                End If
            Next
            Dim count As Integer = 0
            While Not EOF
                Dim row As DataRow = table.NewRow()
                For i As Integer = 0 To Names.Length - 1
                    row(Names(i)) = mRows(mPosition)(i)
                Next
                table.Rows.Add(row)
                count += 1
                MoveNext()
            End While
            Return count
        End Function

    End Class

    ''' <summary>Recordset.Fields: the columns of the recordset's current row.</summary>
    Public Class Fields

        Private ReadOnly mRecordset As Recordset

        Friend Sub New(ByVal recordset As Recordset)
            mRecordset = recordset
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return If(mRecordset.State = 0, 0, mRecordset.Names.Length)
            End Get
        End Property

        ''' <summary>.Fields("name") = value sets the Field's Value, as ADO's default member does.</summary>
        Default Public Property Item(ByVal Index As Object) As Object
            Get
                Return New Field(mRecordset, mRecordset.ColumnIndex(Index))
            End Get
            Set(ByVal value As Object)
                Item(Index).Value = value
            End Set
        End Property

    End Class

    ''' <summary>One column of the current row. Like ADO's Field, whose default member is Value, it
    ''' converts and compares as its value where the callers use rs("name") without .Value.</summary>
    Public Class Field
        Implements IConvertible

        Private ReadOnly mRecordset As Recordset
        Private ReadOnly mColumn As Integer

        Friend Sub New(ByVal recordset As Recordset, ByVal column As Integer)
            mRecordset = recordset
            mColumn = column
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return mRecordset.Names(mColumn)
            End Get
        End Property

        ''' <summary>The ADO DataTypeEnum value (202 text, 203 memo, 3 long, 7 date, 11 yes/no, ...).</summary>
        Public ReadOnly Property Type As Integer
            Get
                Dim sample As Object = Nothing
                If Not mRecordset.EOF Then sample = Value
                Return AdoType(mRecordset.DeclTypes(mColumn), sample)
            End Get
        End Property

        Public Property Value As Object
            Get
                Return mRecordset.GetValue(mColumn)
            End Get
            Set(ByVal value As Object)
                mRecordset.SetValue(mColumn, value)
            End Set
        End Property

        Public Shared Operator =(ByVal a As Field, ByVal b As Object) As Object
            Return CompilerServices.Operators.CompareObjectEqual(a.Value, b, False)
        End Operator

        Public Shared Operator <>(ByVal a As Field, ByVal b As Object) As Object
            Return CompilerServices.Operators.CompareObjectNotEqual(a.Value, b, False)
        End Operator

        Private Function Convertible() As IConvertible
            Return DirectCast(Value, IConvertible)
        End Function

        Private Function GetTypeCode() As TypeCode Implements IConvertible.GetTypeCode
            Return Convertible().GetTypeCode()
        End Function

        Private Function ToBoolean(ByVal provider As IFormatProvider) As Boolean Implements IConvertible.ToBoolean
            Return Convertible().ToBoolean(provider)
        End Function

        Private Function ToByte(ByVal provider As IFormatProvider) As Byte Implements IConvertible.ToByte
            Return Convertible().ToByte(provider)
        End Function

        Private Function ToChar(ByVal provider As IFormatProvider) As Char Implements IConvertible.ToChar
            Return Convertible().ToChar(provider)
        End Function

        Private Function ToDateTime(ByVal provider As IFormatProvider) As Date Implements IConvertible.ToDateTime
            Return Convertible().ToDateTime(provider)
        End Function

        Private Function ToDecimal(ByVal provider As IFormatProvider) As Decimal Implements IConvertible.ToDecimal
            Return Convertible().ToDecimal(provider)
        End Function

        Private Function ToDouble(ByVal provider As IFormatProvider) As Double Implements IConvertible.ToDouble
            Return Convertible().ToDouble(provider)
        End Function

        Private Function ToInt16(ByVal provider As IFormatProvider) As Short Implements IConvertible.ToInt16
            Return Convertible().ToInt16(provider)
        End Function

        Private Function ToInt32(ByVal provider As IFormatProvider) As Integer Implements IConvertible.ToInt32
            Return Convertible().ToInt32(provider)
        End Function

        Private Function ToInt64(ByVal provider As IFormatProvider) As Long Implements IConvertible.ToInt64
            Return Convertible().ToInt64(provider)
        End Function

        Private Function ToSByte(ByVal provider As IFormatProvider) As SByte Implements IConvertible.ToSByte
            Return Convertible().ToSByte(provider)
        End Function

        Private Function ToSingle(ByVal provider As IFormatProvider) As Single Implements IConvertible.ToSingle
            Return Convertible().ToSingle(provider)
        End Function

        Private Function ToStringOf(ByVal provider As IFormatProvider) As String Implements IConvertible.ToString
            Return Convertible().ToString(provider)
        End Function

        Private Function ToType(ByVal conversionType As System.Type, ByVal provider As IFormatProvider) As Object Implements IConvertible.ToType
            Return Convertible().ToType(conversionType, provider)
        End Function

        Private Function ToUInt16(ByVal provider As IFormatProvider) As UShort Implements IConvertible.ToUInt16
            Return Convertible().ToUInt16(provider)
        End Function

        Private Function ToUInt32(ByVal provider As IFormatProvider) As UInteger Implements IConvertible.ToUInt32
            Return Convertible().ToUInt32(provider)
        End Function

        Private Function ToUInt64(ByVal provider As IFormatProvider) As ULong Implements IConvertible.ToUInt64
            Return Convertible().ToUInt64(provider)
        End Function

    End Class

End Namespace
