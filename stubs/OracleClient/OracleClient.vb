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

        Public Function CreateCommand() As OracleCommand
            Return New OracleCommand("", Me)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            mcnn.Dispose()
        End Sub
    End Class

    Public Class OracleException
        Inherits Exception

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
    End Class

    Public Class OracleParameter
        Public Property ParameterName As String
        Public Property Value As Object

        Public Sub New()
        End Sub

        Public Sub New(ByVal name As String, ByVal value As Object)
            ParameterName = name
            Me.Value = value
        End Sub
    End Class

    Public Class OracleParameterCollection
        Inherits List(Of OracleParameter)

        Public Overloads Function Add(ByVal parameter As OracleParameter) As OracleParameter
            MyBase.Add(parameter)
            Return parameter
        End Function

        Public Function AddWithValue(ByVal name As String, ByVal value As Object) As OracleParameter
            Return Add(New OracleParameter(name, value))
        End Function
    End Class

    ''' <summary>
    ''' Values go in as :name parameters, which Npgsql takes as they are.
    ''' </summary>
    Public Class OracleCommand
        Implements IDisposable

        Public Property CommandText As String = ""
        Public Property Connection As OracleConnection
        Public ReadOnly Property Parameters As New OracleParameterCollection

        Public Sub New()
        End Sub

        Public Sub New(ByVal commandText As String)
            Me.CommandText = commandText
        End Sub

        Public Sub New(ByVal commandText As String, ByVal connection As OracleConnection)
            Me.CommandText = commandText
            Me.Connection = connection
        End Sub

        Friend Function ToNpgsql() As NpgsqlCommand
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

        Private Function Run(Of T)(ByVal work As Func(Of NpgsqlCommand, T)) As T
            Try
                Return work(ToNpgsql())
            Catch ex As PostgresException
                Throw New OracleException(ex.Message, ex)
            End Try
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class OracleDataReader
        Implements IDisposable

        Private ReadOnly mrdr As NpgsqlDataReader

        Friend Sub New(ByVal reader As NpgsqlDataReader)
            mrdr = reader
        End Sub

        Public Function Read() As Boolean
            Return mrdr.Read()
        End Function

        Public ReadOnly Property HasRows As Boolean
            Get
                Return mrdr.HasRows
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return mrdr(name)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal ordinal As Integer) As Object
            Get
                Return mrdr(ordinal)
            End Get
        End Property

        Public Function IsDBNull(ByVal ordinal As Integer) As Boolean
            Return mrdr.IsDBNull(ordinal)
        End Function

        Public Function GetOrdinal(ByVal name As String) As Integer
            Return mrdr.GetOrdinal(name)
        End Function

        Public Sub Close()
            mrdr.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            mrdr.Dispose()
        End Sub
    End Class

    Public Class OracleDataAdapter
        Public Property SelectCommand As OracleCommand

        Public Sub New(ByVal selectCommand As OracleCommand)
            Me.SelectCommand = selectCommand
        End Sub

        Public Sub New(ByVal commandText As String, ByVal connection As OracleConnection)
            SelectCommand = New OracleCommand(commandText, connection)
        End Sub

        Public Function Fill(ByVal table As DataTable) As Integer
            Try
                Return New NpgsqlDataAdapter(SelectCommand.ToNpgsql()).Fill(table)
            Catch ex As PostgresException
                Throw New OracleException(ex.Message, ex)
            End Try
        End Function
    End Class

End Namespace
