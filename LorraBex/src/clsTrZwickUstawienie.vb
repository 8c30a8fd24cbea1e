' Maps one row, a name with an integer id, to an object and keeps it in step with the database
' through numbered stored queries 1 to 5 run by clsSqlRunner. One constructor loads a row by id,
' Save inserts or updates, Delete removes, and a shared function returns every row as a DataTable.
' Each database method first checks that the connection is open and closes its reader afterwards.
Imports BasicClasses
Imports System.Data.Odbc

Public Class clsTrZwickUstawienie
    Private mvarId As Integer
    Private mvarNazwa As String

    Public Property Id As Integer
        Get
            Return mvarId
        End Get
        Set(value As Integer)
            mvarId = value
        End Set
    End Property

    Public Property Nazwa As String
        Get
            Return mvarNazwa
        End Get
        Set(value As String)
            mvarNazwa = value
        End Set
    End Property

    Public Sub New()
        ' The -1 id marks an object not yet stored; Save relies on it to choose between inserting
        ' and updating.
        mvarId = -1
        mvarNazwa = String.Empty
    End Sub

    Public Sub New(Id As Integer, Nazwa As String)
        mvarId = Id
        mvarNazwa = Nazwa
    End Sub

    ''' <summary>
    ''' Loads Nazwa with query 1 filtered by ID; when the connection is not open, only Id is set.
    ''' </summary>
    Public Sub New(ID As Integer, lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)
        Dim lvarLoader As OdbcDataReader = Nothing

        mvarId = ID
        If Not lvarDbHolder.IsOpen Then
            'Nie ma połączenia z bazą danych
            Exit Sub
        End If
        Dim lvarSqlRunner As New clsSqlRunner(lvarDbHolder, "queries_tracking", "cls_zwick_ustawienie", 1, ErrorHandler)
        With lvarSqlRunner
            .AddParameter("p_id_zwick_ustawienie", mvarId)
            lvarLoader = .ExecuteQuery
        End With
        If lvarLoader.HasRows Then
            ' Each row read overwrites the name, so if several rows come back the last one wins;
            ' DBNull becomes an empty string.
            While lvarLoader.Read
                mvarNazwa = IIf(IsDBNull(lvarLoader.Item("nazwa")), String.Empty, lvarLoader.Item("nazwa"))
            End While
        End If
        lvarLoader.Close()
    End Sub

    Public Sub Save(lvarDBHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)
        Dim lvarLoader As OdbcDataReader = Nothing

        If Not lvarDBHolder.IsOpen Then
            'Nie ma połączenia z bazą danych
            Exit Sub
        End If

        ' With id -1, query 2 is sent only the name and the new id is read back; otherwise query 3
        ' updates the row by its id.
        If mvarId = -1 Then
            Dim lvarSqlRunner = New clsSqlRunner(lvarDBHolder, "queries_tracking", "cls_zwick_ustawienie", 2, ErrorHandler)
            With lvarSqlRunner
                .AddParameter("p_nazwa", mvarNazwa)
                lvarLoader = .ExecuteQuery
            End With
            If lvarLoader.HasRows Then
                While lvarLoader.Read
                    ' Storing the returned id means a second Save on the same object takes the
                    ' update path instead of inserting again.
                    mvarId = lvarLoader.Item("id")
                End While
            End If
        Else
            Dim lvarSQLRunner As New clsSqlRunner(lvarDBHolder, "queries_tracking", "cls_zwick_ustawienie", 3, ErrorHandler)
            With lvarSQLRunner
                .AddParameter("p_id_zwick_ustawienie", mvarId)
                .AddParameter("p_nazwa", mvarNazwa)
                lvarLoader = .ExecuteQuery
            End With
        End If
        lvarLoader.Close()
    End Sub

    Public Sub Delete(lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)
        Dim lvarLoader As OdbcDataReader = Nothing

        If Not lvarDbHolder.IsOpen Then
            ' Nie ma połączenia z bazą danych
            Exit Sub
        End If
        ' Query 4 runs with the current Id, and the object's fields are left unchanged afterwards.
        Dim lvarSqlRunner As New clsSqlRunner(lvarDbHolder, "queries_tracking", "cls_zwick_ustawienie", 4, ErrorHandler)

        With lvarSqlRunner
            .AddParameter("p_id_zwick_ustawienie", mvarId)
            lvarLoader = .ExecuteQuery
        End With
        lvarLoader.Close()
    End Sub

    Public Shared Function PobierzWszystkieOpcje(lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler) As DataTable
        Dim lvarLoader As OdbcDataReader = Nothing

        If Not lvarDbHolder.IsOpen Then
            ' Nie ma połączenia z bazą danych
            Return Nothing
        End If
        Dim lvarSqlRunner As New clsSqlRunner(lvarDbHolder, "queries_tracking", "cls_zwick_ustawienie", 5, ErrorHandler)

        With lvarSqlRunner
            lvarLoader = .ExecuteQuery
        End With

        ' With no rows, the function's implicit return value stays Nothing, just as when the
        ' connection is closed, so callers get Nothing rather than an empty table.
        If lvarLoader.HasRows Then
            PobierzWszystkieOpcje = New DataTable
            PobierzWszystkieOpcje.Load(lvarLoader)
        End If
        lvarLoader.Close()
    End Function

    Public Overrides Function ToString() As String
        ' Wherever the object is turned into text, it shows its Nazwa.
        Return mvarNazwa
    End Function
End Class
