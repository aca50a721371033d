' Stand-in for the COM class ADODB.Command (with Parameters/Parameter) over a SQLite file; see
' JetSql.vb. Parameters are positional ("?" in the command text), as with the Jet provider.
Namespace ADODB

    <ComVisible(True), ProgId("ADODB.Command")>
    Public Class Command

        Public Property CommandText As String = ""
        Public Property CommandType As Integer = 1
        Public ReadOnly Property Parameters As New Parameters()

        Public Property ActiveConnection As Connection

        ''' <summary>A parameter holding Value; the place in the command text ("?") tells which it is,
        ''' so name, type, direction and size are not kept.</summary>
        Public Function CreateParameter(Optional ByVal Name As Object = Nothing, Optional ByVal Type As Object = Nothing, Optional ByVal Direction As Object = Nothing, Optional ByVal Size As Object = Nothing, Optional ByVal Value As Object = Nothing) As Parameter
            Return New Parameter() With {.Value = Value}
        End Function

        ''' <summary>Runs CommandText with the appended parameters (or the given array of values).</summary>
        Public Function Execute(Optional ByVal RecordsAffected As Object = Nothing, Optional ByVal Parameters As Object = Nothing, Optional ByVal Options As Object = Nothing) As Recordset
            If ActiveConnection Is Nothing Then Throw AdoError(adErrInvalidConnection, "The connection cannot be used to perform this operation. It is either closed or invalid in this context.")
            Dim values As IList(Of Object) = Me.Parameters.Values()
            If TypeOf Parameters Is Object() Then values = DirectCast(Parameters, Object())
            Return ActiveConnection.Run(CommandText, values, Options)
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
        Public Property Value As Object
    End Class

End Namespace
