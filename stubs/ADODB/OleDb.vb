' Stand-in for the System.Data.OleDb classes the program uses on Jet files (Mono's OleDb throws
' NotImplementedException). Same names and called members, over the ADODB stand-in's SQLite files;
' a file selects them with "Imports ADODB.OleDb" in place of "Imports System.Data.OleDb".
Namespace ADODB.OleDb

    Public Class OleDbConnection
        Implements IDisposable

        Friend Connection As ADODB.Connection
        Private ReadOnly mConnectionString As String

        Public Sub New(ByVal connectionString As String)
            mConnectionString = connectionString
        End Sub

        Public ReadOnly Property State As ConnectionState
            Get
                Return If(Connection Is Nothing, ConnectionState.Closed, ConnectionState.Open)
            End Get
        End Property

        Public Sub Open()
            Dim cn As New ADODB.Connection()
            cn.Open(mConnectionString)
            Connection = cn
        End Sub

        Public Sub Close()
            If Connection IsNot Nothing Then Connection.Close()
            Connection = Nothing
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub

    End Class

    Public Class OleDbCommand
        Implements IDisposable

        Private ReadOnly mCommandText As String
        Private ReadOnly mConnection As OleDbConnection
        Public ReadOnly Property Parameters As New OleDbParameterCollection()

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            mCommandText = cmdText
            mConnection = connection
        End Sub

        Friend Function OpenRecordset() As ADODB.Recordset
            If mConnection Is Nothing OrElse mConnection.Connection Is Nothing Then Throw New InvalidOperationException("The command requires an open and available Connection.")
            Dim rs As New ADODB.Recordset()
            rs.Load(mConnection.Connection, mCommandText, Parameters.Values)
            Return rs
        End Function

        Public Function ExecuteScalar() As Object
            Dim rs As ADODB.Recordset = OpenRecordset()
            If rs.EOF OrElse rs.Names.Length = 0 Then Return Nothing
            Return rs.Fields(0).Value
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

    End Class

    ''' <summary>The values of the positional ("?") parameters, in the order they are added.</summary>
    Public Class OleDbParameterCollection
        Friend ReadOnly Values As New List(Of Object)

        Public Sub AddWithValue(ByVal parameterName As String, ByVal value As Object)
            Values.Add(value)
        End Sub
    End Class

    ''' <summary>OleDbParameter and OleDbDataReader: only named, by the Imports lines of 003's
    ''' mGlob.CompareSelection.vb; nothing uses a member of them.</summary>
    Public Class OleDbParameter
    End Class

    Public Class OleDbDataReader
    End Class

    Public Class OleDbDataAdapter
        Implements IDisposable

        Private ReadOnly mSelectCommand As OleDbCommand

        Public Sub New()
        End Sub

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnection As OleDbConnection)
            mSelectCommand = New OleDbCommand(selectCommandText, selectConnection)
        End Sub

        ''' <summary>Adds the query's rows to dataSet's table srcTable (made when missing).</summary>
        Public Function Fill(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
            If Not dataSet.Tables.Contains(srcTable) Then dataSet.Tables.Add(srcTable)
            Return mSelectCommand.OpenRecordset().FillTable(dataSet.Tables(srcTable))
        End Function

        ''' <summary>Adds the rows of an ADODB Recordset, from its current row on.</summary>
        Public Function Fill(ByVal dataTable As DataTable, ByVal ADODBRecordSet As Object) As Integer
            Return DirectCast(ADODBRecordSet, ADODB.Recordset).FillTable(dataTable)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

    End Class

End Namespace
