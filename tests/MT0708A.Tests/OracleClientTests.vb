Public Class OracleClientTests

    <Fact>
    Public Sub OracleConnectionStringReachesPostgres()
        TestDb.LoadSample()
        Using cnn As OracleConnection = TestDb.Open()
            Dim cmd As New OracleCommand("SELECT NM FROM TENPO WHERE TENPO = :TENPO", cnn)
            cmd.Parameters.Add(New OracleParameter(":TENPO", 2))
            Assert.Equal("駅前店", CStr(cmd.ExecuteScalar()))
        End Using
    End Sub

End Class
