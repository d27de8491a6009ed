' Stand-in for System.Data.OracleClient. The Oracle server can't be had here, so every call is
' handed on to Npgsql against PostgreSQL. Only the members the project calls exist.
Imports Npgsql

Namespace System.Data.OracleClient

    Public Class OracleConnection
        Implements IDisposable

        Friend ReadOnly mcnn As New NpgsqlConnection()
        Private mstrConnectionString As String = ""

        Public Sub New()
        End Sub

        Public Sub New(ByVal connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        ''' <summary>
        ''' Takes Oracle's form, Data Source=host:port/database;User Id=..;Password=.., and maps it
        ''' onto Npgsql's keys.
        ''' </summary>
        Public Property ConnectionString As String
            Get
                Return mstrConnectionString
            End Get
            Set(ByVal value As String)
                mstrConnectionString = value
                Dim ora As New Common.DbConnectionStringBuilder With {.ConnectionString = value}
                Dim npg As New NpgsqlConnectionStringBuilder()
                ' Keys other than Data Source, User Id and Password are dropped without error,
                ' whereas System.Data.OracleClient honours keys such as Pooling and Integrated
                ' Security.
                For Each key As String In ora.Keys
                    Dim val As String = CStr(ora(key))
                    Select Case key.Replace(" ", "").ToLowerInvariant()
                        Case "datasource"
                            Dim hostPort As String = val
                            Dim slash As Integer = val.IndexOf("/"c)
                            If slash >= 0 Then
                                npg.Database = val.Substring(slash + 1)
                                hostPort = val.Substring(0, slash)
                            End If
                            Dim colon As Integer = hostPort.IndexOf(":"c)
                            If colon >= 0 Then
                                npg.Port = CInt(hostPort.Substring(colon + 1))
                                hostPort = hostPort.Substring(0, colon)
                            End If
                            npg.Host = hostPort
                        Case "userid"
                            npg.Username = val
                        Case "password"
                            npg.Password = val
                    End Select
                Next
                mcnn.ConnectionString = npg.ConnectionString
            End Set
        End Property

        Public ReadOnly Property State As ConnectionState
            Get
                Return mcnn.State
            End Get
        End Property

        Public Sub Open()
            Try
                mcnn.Open()
            Catch ex As Exception
                Throw New OracleException(ex.Message, ex)
            End Try
        End Sub

        Public Sub Close()
            mcnn.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            mcnn.Dispose()
        End Sub
    End Class

    ''' <summary>
    ''' There is no Code property here; System.Data.OracleClient's OracleException gives the Oracle
    ''' error number there.
    ''' </summary>
    Public Class OracleException
        Inherits Exception

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
    End Class

    Public Class OracleParameter
        Public Property ParameterName As String
        Public Property Value As Object

        Public Sub New(ByVal name As String, ByVal value As Object)
            ParameterName = name
            Me.Value = value
        End Sub
    End Class

    Public Class OracleParameterCollection
        Inherits List(Of OracleParameter)
    End Class

    ''' <summary>
    ''' Values go in as :name parameters, which Npgsql takes as they are.
    ''' </summary>
    Public Class OracleCommand
        Public Property CommandText As String = ""
        Public Property Connection As OracleConnection
        Public ReadOnly Property Parameters As New OracleParameterCollection

        Public Sub New(ByVal commandText As String, ByVal connection As OracleConnection)
            Me.CommandText = commandText
            Me.Connection = connection
        End Sub

        Private Function ToNpgsql() As NpgsqlCommand
            Dim cmd As New NpgsqlCommand(CommandText, Connection.mcnn)
            For Each p As OracleParameter In Parameters
                cmd.Parameters.AddWithValue(p.ParameterName.TrimStart(":"c, "@"c), If(p.Value, DBNull.Value))
            Next
            Return cmd
        End Function

        Public Function ExecuteReader() As OracleDataReader
            Return New OracleDataReader(Run(Function(c) c.ExecuteReader()))
        End Function

        Public Function ExecuteNonQuery() As Integer
            Return Run(Function(c) c.ExecuteNonQuery())
        End Function

        Public Function ExecuteScalar() As Object
            Return Run(Function(c) c.ExecuteScalar())
        End Function

        Friend Function Run(Of T)(ByVal work As Func(Of NpgsqlCommand, T)) As T
            Try
                Return work(ToNpgsql())
            Catch ex As PostgresException
                Throw New OracleException(ex.Message, ex)
            End Try
        End Function
    End Class

    Public Class OracleDataReader
        Private ReadOnly mrdr As NpgsqlDataReader

        Friend Sub New(ByVal reader As NpgsqlDataReader)
            mrdr = reader
        End Sub

        Public Function Read() As Boolean
            Return mrdr.Read()
        End Function

        Default Public ReadOnly Property Item(ByVal ordinal As Integer) As Object
            Get
                Return mrdr(ordinal)
            End Get
        End Property

        Public Sub Close()
            mrdr.Close()
        End Sub
    End Class

    Public Class OracleDataAdapter
        Public Property SelectCommand As OracleCommand

        Public Sub New(ByVal selectCommand As OracleCommand)
            Me.SelectCommand = selectCommand
        End Sub

        Public Function Fill(ByVal table As DataTable) As Integer
            Return SelectCommand.Run(Function(c) New NpgsqlDataAdapter(c).Fill(table))
        End Function
    End Class

End Namespace
