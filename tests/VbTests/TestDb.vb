Imports BasicClasses

''' <summary>
''' Opens the test database that .ci/run loads from db/wireworks (PGDATABASE, if set, names another
''' copy) or db/updates, on the server that PGHOST, PGPORT, PGUSER and PGPASSWORD name (default
''' 127.0.0.1:5432, postgres/postgres).
''' </summary>
Public Module TestDb

    Public Function Setting(ByVal Name As String, ByVal DefaultValue As String) As String
        Dim lvarValue = Environment.GetEnvironmentVariable(Name)
        Return If(String.IsNullOrEmpty(lvarValue), DefaultValue, lvarValue)
    End Function

    Public Function Open(Optional ByVal DataBaseName As String = Nothing, Optional ByVal Handler As clsErrorHandler = Nothing) As clsDataBase
        Return New clsDataBase("PostgreSQL Unicode", Setting("PGHOST", "127.0.0.1"), Setting("PGPORT", "5432"),
                               Setting("PGUSER", "postgres"), Setting("PGPASSWORD", "postgres"),
                               If(DataBaseName, Setting("PGDATABASE", "wireworks")), "OFF", If(Handler, New clsErrorHandler))
    End Function

End Module
