' Stand-in for the COM class ADODB.Command (with Parameters/Parameter) over a SQLite file; see
' JetSql.vb. Parameters are positional ("?" in the command text), as with the Jet provider.
Namespace ADODB

    <ComVisible(True), ProgId("ADODB.Command")>
    Public Class Command

        Private mConnection As Connection

        Public Property CommandText As String = ""
        Public Property CommandType As Integer = 1
        Public ReadOnly Property Parameters As New Parameters()

        ''' <summary>A Connection, or a connection string that opens one.</summary>
        Public Property ActiveConnection As Object
            Get
                Return mConnection
            End Get
            Set(ByVal value As Object)
                If TypeOf value Is String Then
                    Dim cn As New Connection()
                    cn.Open(value)
                    mConnection = cn
                Else
                    mConnection = DirectCast(value, Connection)
                End If
            End Set
        End Property

        Public Function CreateParameter(Optional ByVal Name As Object = Nothing, Optional ByVal Type As Object = Nothing, Optional ByVal Direction As Object = Nothing, Optional ByVal Size As Object = Nothing, Optional ByVal Value As Object = Nothing) As Parameter
            Dim p As New Parameter()
            If Not IsMissing(Name) Then p.Name = CStr(Name)
            If Not IsMissing(Type) Then p.Type = CInt(Type)
            If Not IsMissing(Direction) Then p.Direction = CInt(Direction)
            If Not IsMissing(Size) Then p.Size = CInt(Size)
            If Not IsMissing(Value) Then p.Value = Value
            Return p
        End Function

        ''' <summary>Runs CommandText with the appended parameters (or the given array of values).</summary>
        Public Function Execute(Optional ByRef RecordsAffected As Object = Nothing, Optional ByVal Parameters As Object = Nothing, Optional ByVal Options As Object = Nothing) As Recordset
            If mConnection Is Nothing Then Throw AdoError(adErrInvalidConnection, "The connection cannot be used to perform this operation. It is either closed or invalid in this context.")
            Dim values As IList(Of Object) = Me.Parameters.Values()
            If TypeOf Parameters Is Object() Then values = DirectCast(Parameters, Object())
            Return mConnection.Run(CommandText, values, RecordsAffected, Options)
        End Function

    End Class

    Public Class Parameters

        Private ReadOnly mItems As New List(Of Parameter)

        Public Sub Append(ByVal [Object] As Object)
            mItems.Add(DirectCast([Object], Parameter))
        End Sub

        Friend Function Values() As IList(Of Object)
            Return mItems.Select(Function(p) p.Value).ToList()
        End Function

    End Class

    Public Class Parameter
        Public Property Name As String = ""
        Public Property Type As Integer
        Public Property Direction As Integer = 1
        Public Property Size As Integer
        Public Property Value As Object
    End Class

End Namespace
