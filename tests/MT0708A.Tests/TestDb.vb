' The tests share one PostgreSQL database, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The database that stubs/db/start.sh starts, in the settings file's Oracle form.
''' </summary>
Public Module TestDb

    Public Const ConnectionString As String = "Data Source=localhost:5432/mt0708a;User Id=mt0708a;Password=mt0708a"

    ''' <summary>The checkout's top folder, found from the test's output folder.</summary>
    Public Function RepoRoot() As String
        Dim dir As New IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        Do Until IO.File.Exists(IO.Path.Combine(dir.FullName, "MT0708A.sln"))
            dir = dir.Parent
        Loop
        Return dir.FullName
    End Function

    Public Function Open() As OracleConnection
        Dim cnn As New OracleConnection(ConnectionString)
        cnn.Open()
        Return cnn
    End Function

    ''' <summary>Reloads stubs/db/sample.sql, so every test starts from the same rows.</summary>
    Public Sub LoadSample()
        Using cnn As OracleConnection = Open()
            Exec(cnn, IO.File.ReadAllText(IO.Path.Combine(RepoRoot(), "stubs", "db", "sample.sql")))
        End Using
    End Sub

    Public Sub Exec(ByVal cnn As OracleConnection, ByVal sql As String)
        Call New OracleCommand(sql, cnn).ExecuteNonQuery()
    End Sub

End Module
