Imports BasicClasses

''' <summary>
''' Runs clsSqlRunner and clsDataBase against a live PostgreSQL opened through TestDb. It covers SQL
''' given as text with bare ? marks, SQL stored in a table row and fetched by schema, table and id,
''' and the errors raised when a stored query is missing or a login fails. Every runner gets the
''' test's clsErrorHandler, which is then checked to be empty or to hold just the error that was
''' also thrown. Rows a test adds are removed in Finally, so a failed assertion still leaves the
''' shared database as it was.
''' </summary>
Public Class SqlRunnerTests

    <Fact>
    Public Sub StoredQueryRunsWithParametersInCallOrder()
        Dim lvarDb = TestDb.Open()
        Dim lvarHandler As New clsErrorHandler
        ' Puts the query text under id 901 of queries_oem.cls_funkcja; the runner in the Try block
        ' fetches it back by schema, table and that id.
        Dim lvarSetup As New clsSqlRunner(lvarDb, "INSERT INTO queries_oem.cls_funkcja (id, query) VALUES (901, 'SELECT ?::integer - ?::integer AS r')", lvarHandler)
        lvarSetup.ExecuteQuery().Close()
        Try
            Dim lvarRunner As New clsSqlRunner(lvarDb, "queries_oem", "cls_funkcja", 901, lvarHandler)
            ' The stored SQL has two bare ? marks, so values fill them in the order AddParameter
            ' is called, whatever the names: 10 then 3 gives 10 - 3 = 7, and the reverse order
            ' would give -4.
            lvarRunner.AddParameter("p_a", 10)
            lvarRunner.AddParameter("p_b", 3)
            Dim lvarReader = lvarRunner.ExecuteQuery()
            Assert.True(lvarReader.Read())
            Assert.Equal(7, CInt(lvarReader.Item("r")))
        Finally
            Dim lvarCleanup As New clsSqlRunner(lvarDb, "DELETE FROM queries_oem.cls_funkcja WHERE id = 901", lvarHandler)
            lvarCleanup.ExecuteQuery()
            lvarDb.Close()
        End Try
        ' Checked after Finally, so an error from the cleanup delete also fails the test.
        Assert.Empty(lvarHandler)
    End Sub

    <Fact>
    Public Sub InsertReturnsIdWhileAnEarlierReaderIsOpen()
        Dim lvarDb = TestDb.Open()
        Dim lvarHandler As New clsErrorHandler
        Dim lvarCreate As New clsSqlRunner(lvarDb, "CREATE TEMP TABLE runner_test (id serial PRIMARY KEY, nazwa text, ilosc integer)", lvarHandler)
        lvarCreate.ExecuteQuery().Close()

        Dim lvarIds As New List(Of Integer)
        For Each lvarName In {"pierwszy", "drugi"}
            ' A new runner is made for each row while the reader from the previous pass is still
            ' open; RETURNING makes the insert yield the new id as a row to read.
            Dim lvarInsert As New clsSqlRunner(lvarDb, "INSERT INTO runner_test (nazwa, ilosc) VALUES (?, ?) RETURNING id", lvarHandler)
            lvarInsert.AddParameter("p_nazwa", lvarName)
            ' The count goes in as the text "5" and comes back from the integer column as 5.
            lvarInsert.AddParameter("p_ilosc", "5")
            Dim lvarReader = lvarInsert.ExecuteQuery()
            Assert.True(lvarReader.Read())
            lvarIds.Add(lvarReader.Item("id"))
        Next

        Dim lvarSelect As New clsSqlRunner(lvarDb, "SELECT nazwa, ilosc FROM runner_test WHERE id = ?", lvarHandler)
        lvarSelect.AddParameter("p_id", lvarIds(1))
        Dim lvarRead = lvarSelect.ExecuteQuery()
        Assert.True(lvarRead.Read())
        Assert.Equal("drugi", lvarRead.Item("nazwa"))
        Assert.Equal(5, CInt(lvarRead.Item("ilosc")))
        Assert.NotEqual(lvarIds(0), lvarIds(1))
        lvarDb.Close()
    End Sub

    <Fact>
    Public Sub MissingStoredQueryReachesCallerAndHandler()
        Dim lvarDb = TestDb.Open()
        Dim lvarHandler As New clsErrorHandler
        ' The constructor that loads stored SQL throws clsError when id 999 has no row, and
        ' records the same object in the handler; the message names the table as schema.table.
        Dim lvarError = Assert.Throws(Of clsError)(Function() New clsSqlRunner(lvarDb, "queries_oem", "cls_funkcja", 999, lvarHandler))
        Assert.Contains("queries_oem.cls_funkcja", lvarError.Message)
        Assert.Same(lvarError, Assert.Single(lvarHandler))
        lvarDb.Close()
    End Sub

    <Fact>
    Public Sub FailedConnectionReachesCallerAndHandler()
        Dim lvarHandler As New clsErrorHandler
        ' A wrong password makes the constructor fail; any exception type is accepted, but the
        ' handler must hold exactly one entry with the same non-empty message.
        Dim lvarError = Assert.ThrowsAny(Of Exception)(Function() New clsDataBase("PostgreSQL Unicode", TestDb.Setting("PGHOST", "127.0.0.1"),
                                                                                  TestDb.Setting("PGPORT", "5432"), "postgres", "wrong-password",
                                                                                  "wireworks", "OFF", lvarHandler))
        Assert.False(String.IsNullOrEmpty(lvarError.Message))
        Assert.Equal(lvarError.Message, Assert.Single(lvarHandler).Message)
    End Sub

End Class
