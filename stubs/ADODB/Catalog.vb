' Stand-in for the COM classes ADOX.Catalog and ADOX.Table (Jet 4.0 provider): Create makes an
' empty SQLite database file at the Data Source path; Tables lists the file's tables.
Namespace ADOX

    <ComVisible(True), ProgId("ADOX.Catalog")>
    Public Class Catalog

        Private mConnection As ADODB.Connection

        ''' <summary>Creates the database file and returns a connection opened on it.</summary>
        Public Function Create(ByVal ConnectString As String) As Object
            Dim path As String = ADODB.DataSourcePath(ConnectString)
            If IO.File.Exists(path) Then Throw ADODB.AdoError(ADODB.DB_E_ALREADYEXISTS, "Database already exists.")
            ADODB.OpenFile(path, False).Dispose()
            Dim cn As New ADODB.Connection()
            cn.Open(ConnectString)
            mConnection = cn
            Return cn
        End Function

        ''' <summary>A Connection, or a connection string that opens one.</summary>
        Public Property ActiveConnection As Object
            Get
                Return mConnection
            End Get
            Set(ByVal value As Object)
                If TypeOf value Is String Then
                    Dim cn As New ADODB.Connection()
                    cn.Open(value)
                    mConnection = cn
                Else
                    mConnection = DirectCast(value, ADODB.Connection)
                End If
            End Set
        End Property

        Public ReadOnly Property Tables As Tables
            Get
                Dim list As New Tables()
                Using cmd As SqliteCommand = ADODB.NewCommand(mConnection.Db, "SELECT name, type FROM sqlite_master WHERE type IN ('table', 'view') ORDER BY name", Nothing), reader As SqliteDataReader = cmd.ExecuteReader()
                    While reader.Read()
                        Dim name As String = reader.GetString(0)
                        Dim type As String = If(reader.GetString(1) = "view", "VIEW", If(name.StartsWith("sqlite_"), "SYSTEM TABLE", "TABLE"))
                        list.Add(New Table() With {.Name = name, .Type = type})
                    End While
                End Using
                Return list
            End Get
        End Property

    End Class

    Public Class Tables
        Inherits List(Of Table)
    End Class

    <ComVisible(True), ProgId("ADOX.Table")>
    Public Class Table
        Public Property Name As String = ""
        Public Property Type As String = "TABLE"
    End Class

End Namespace
