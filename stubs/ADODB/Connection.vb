' Stand-in for the COM class ADODB.Connection (Jet 4.0 provider) over a SQLite file; see JetSql.vb.
Namespace ADODB

    <ComVisible(True), ProgId("ADODB.Connection")>
    Public Class Connection

        Friend Db As SqliteConnection

        ' Set by the callers before Open; the file is found by the Data Source alone.
        Public Property Provider As String = ""

        ''' <summary>1 (adStateOpen) or 0 (adStateClosed).</summary>
        Public ReadOnly Property State As Integer
            Get
                Return If(Db Is Nothing, 0, 1)
            End Get
        End Property

        Public Sub Open(Optional ByVal ConnectionString As Object = Nothing, Optional ByVal UserID As Object = Nothing, Optional ByVal Password As Object = Nothing, Optional ByVal Options As Object = Nothing)
            If Db IsNot Nothing Then Throw AdoError(adErrObjectOpen, "Operation is not allowed when the object is open.")
            Db = OpenFile(DataSourcePath(CStr(ConnectionString)), True)
        End Sub

        ''' <summary>Runs one statement. A row-returning statement gives an open Recordset; with
        ''' Options 128 (adExecuteNoRecords) nothing is returned.</summary>
        Public Function Execute(ByVal CommandText As String, Optional ByVal RecordsAffected As Object = Nothing, Optional ByVal Options As Object = Nothing) As Recordset
            Return Run(CommandText, Nothing, Options)
        End Function

        Friend Function Run(ByVal CommandText As String, ByVal values As IList(Of Object), ByVal Options As Object) As Recordset
            If Db Is Nothing Then Throw AdoError(adErrObjectClosed, "Operation is not allowed when the object is closed.")
            Dim noRecords As Boolean = Not IsMissing(Options) AndAlso (CInt(Options) And 128) <> 0
            Dim sql As String = Translate(CommandText)
            If sql IsNot Nothing AndAlso Regex.IsMatch(sql, "^\(*\s*SELECT\b", RegexOptions.IgnoreCase) Then
                Dim rs As New Recordset()
                rs.Load(Me, CommandText, values)
                If noRecords Then Return Nothing
                Return rs
            End If
            If sql IsNot Nothing Then
                Try
                    Using cmd As SqliteCommand = NewCommand(Db, sql, values)
                        cmd.ExecuteNonQuery()
                    End Using
                Catch ex As Exception
                    Throw JetError(ex)
                End Try
            End If
            If noRecords Then Return Nothing
            Return New Recordset()
        End Function

        ''' <summary>A transaction on the file: CommitTrans keeps and RollbackTrans undoes what ran
        ''' since. Returns the nesting level, 1.</summary>
        Public Function BeginTrans() As Integer
            RunTrans("BEGIN")
            Return 1
        End Function

        Public Sub CommitTrans()
            RunTrans("COMMIT")
        End Sub

        Public Sub RollbackTrans()
            RunTrans("ROLLBACK")
        End Sub

        Private Sub RunTrans(ByVal sql As String)
            If Db Is Nothing Then Throw AdoError(adErrObjectClosed, "Operation is not allowed when the object is closed.")
            Try
                Using cmd As SqliteCommand = NewCommand(Db, sql, Nothing)
                    cmd.ExecuteNonQuery()
                End Using
            Catch ex As Exception
                Throw JetError(ex)
            End Try
        End Sub

        Public Sub Close()
            If Db Is Nothing Then Throw AdoError(adErrObjectClosed, "Operation is not allowed when the object is closed.")
            Db.Close()
            Db.Dispose()
            Db = Nothing
        End Sub

    End Class

End Namespace
