' Stand-in for the System.Data.OleDb classes the program uses on Jet files (Mono's OleDb throws
' NotImplementedException). Same names and called members, over the ADODB stand-in's SQLite files;
' a file selects them with "Imports ADODB.OleDb" in place of "Imports System.Data.OleDb".
Namespace ADODB.OleDb

    Public Class OleDbConnection
        Implements IDisposable

        Friend Connection As ADODB.Connection

        Public Property ConnectionString As String = ""

        Public Sub New()
        End Sub

        Public Sub New(ByVal connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        Public ReadOnly Property State As ConnectionState
            Get
                Return If(Connection Is Nothing, ConnectionState.Closed, ConnectionState.Open)
            End Get
        End Property

        Public Sub Open()
            Dim cn As New ADODB.Connection()
            cn.Open(ConnectionString)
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

        Public Property CommandText As String = ""
        Public Property Connection As OleDbConnection
        Public ReadOnly Property Parameters As New OleDbParameterCollection()

        Public Sub New()
        End Sub

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            CommandText = cmdText
            Me.Connection = connection
        End Sub

        Friend Function OpenRecordset() As ADODB.Recordset
            If Connection Is Nothing OrElse Connection.Connection Is Nothing Then Throw New InvalidOperationException("ExecuteReader requires an open and available Connection.")
            Dim rs As New ADODB.Recordset()
            rs.Load(Connection.Connection, CommandText, Parameters.Values())
            Return rs
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Dim table As New DataTable()
            OpenRecordset().FillTable(table)
            Return New OleDbDataReader(table)
        End Function

        Public Function ExecuteScalar() As Object
            Dim rs As ADODB.Recordset = OpenRecordset()
            If rs.EOF OrElse rs.Names.Length = 0 Then Return Nothing
            Return rs.Fields(0).Value
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

    End Class

    Public Class OleDbParameterCollection
        Private ReadOnly mItems As New List(Of OleDbParameter)

        Public Function AddWithValue(ByVal parameterName As String, ByVal value As Object) As OleDbParameter
            Dim p As New OleDbParameter(parameterName, value)
            mItems.Add(p)
            Return p
        End Function

        Friend Function Values() As IList(Of Object)
            Return mItems.Select(Function(p) p.Value).ToList()
        End Function
    End Class

    Public Class OleDbParameter
        Public Property ParameterName As String = ""
        Public Property Value As Object

        Public Sub New()
        End Sub

        Public Sub New(ByVal name As String, ByVal value As Object)
            ParameterName = name
            Me.Value = value
        End Sub
    End Class

    ''' <summary>The rows of a query, read forward.</summary>
    Public Class OleDbDataReader

        Private ReadOnly mReader As DataTableReader

        Friend Sub New(ByVal table As DataTable)
            mReader = table.CreateDataReader()
        End Sub

        Public Function Read() As Boolean
            Return mReader.Read()
        End Function

        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return mReader(name)
            End Get
        End Property

        Public Sub Close()
            mReader.Close()
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Implements IDisposable

        Public Property SelectCommand As OleDbCommand

        Public Sub New()
        End Sub

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnection As OleDbConnection)
            SelectCommand = New OleDbCommand(selectCommandText, selectConnection)
        End Sub

        ''' <summary>Adds the query's rows to dataSet's table srcTable (made when missing).</summary>
        Public Function Fill(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
            If Not dataSet.Tables.Contains(srcTable) Then dataSet.Tables.Add(srcTable)
            Return SelectCommand.OpenRecordset().FillTable(dataSet.Tables(srcTable))
        End Function

        ''' <summary>Adds the rows of an ADODB Recordset, from its current row on.</summary>
        Public Function Fill(ByVal dataTable As DataTable, ByVal ADODBRecordSet As Object) As Integer
            Return DirectCast(ADODBRecordSet, ADODB.Recordset).FillTable(dataTable)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

    End Class

End Namespace
