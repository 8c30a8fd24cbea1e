Imports BasicClasses

Public Class SqlRunnerTests

    <Fact>
    Public Sub DirectSqlBindsParametersInCallOrder()
        Dim lvarDb = TestDb.Open()
        Dim lvarRunner As New clsSqlRunner(lvarDb, "SELECT ?::integer - ?::integer AS r", New clsErrorHandler)
        lvarRunner.AddParameter("p_a", 10)
        lvarRunner.AddParameter("p_b", 3)
        Dim lvarReader = lvarRunner.ExecuteQuery()
        Assert.True(lvarReader.Read())
        Assert.Equal(7, CInt(lvarReader.Item("r")))
        lvarDb.Close()
    End Sub

End Class
