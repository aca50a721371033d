' Stand-in for the COM classes ADOX.Catalog and ADOX.Table (Jet 4.0 provider): Create makes an
' empty SQLite database file at the Data Source path; Tables lists the tables of the file that
' ActiveConnection has open.
Namespace ADOX

    <ComVisible(True), ProgId("ADOX.Catalog")>
    Public Class Catalog

        ''' <summary>Creates the database file; ActiveConnection is then open on it, as with ADOX.</summary>
        Public Sub Create(ByVal ConnectString As String)
            Dim path As String = ADODB.DataSourcePath(ConnectString)
            If IO.File.Exists(path) Then Throw ADODB.AdoError(ADODB.DB_E_ALREADYEXISTS, "Database already exists.")
            ADODB.OpenFile(path, False).Dispose()
            ActiveConnection = New ADODB.Connection()
            ActiveConnection.Open(ConnectString)
        End Sub

        Public Property ActiveConnection As ADODB.Connection

        Public ReadOnly Property Tables As Tables
            Get
                Dim list As New Tables()
                Using cmd As SqliteCommand = ADODB.NewCommand(ActiveConnection.Db, "SELECT name, type FROM sqlite_master WHERE type IN ('table', 'view') ORDER BY name", Nothing), reader As SqliteDataReader = cmd.ExecuteReader()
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
