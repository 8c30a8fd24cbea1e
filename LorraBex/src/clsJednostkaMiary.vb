' Wraps one cls_jednostka_miary row, an integer Id with a Jednostka text, and persists it with the
' numbered queries of queries_oem. Loading by id uses query 1. Save picks query 2 to insert while
' Id is -1, copying the new id back from its result, and otherwise picks query 3 to update. Delete
' runs query 4, and the shared PobierzWszystkieJednostki lists all rows of query 5. Each database
' method is a no-op when IsOpen is false.
Imports BasicClasses

Public Class clsJednostkaMiary

    Private mvarId As Integer
    Public Property Id() As Integer
        Get
            Return mvarId
        End Get
        Set(Value As Integer)
            mvarId = Value
        End Set
    End Property

    ''' <summary>
    ''' Jednostka miary
    ''' </summary>

    Private mvarJednostka As String
    Public Property Jednostka() As String
        Get
            Return mvarJednostka
        End Get
        Set(Value As String)
            mvarJednostka = Value
        End Set
    End Property


    ''' <summary>
    ''' Id -1 marks an unsaved unit, which makes the first Save insert it.
    ''' </summary>
    Public Sub New()
        mvarId = -1
        mvarJednostka = ""
    End Sub

    Public Sub New(ByVal id As Integer, ByVal Jednostka As String)
        mvarId = id
        mvarJednostka = Jednostka
    End Sub

    ''' <summary>
    ''' With a closed connection or no match, Jednostka stays Nothing rather than the "" of the
    ''' parameterless constructor.
    ''' </summary>
    Public Sub New(ByVal ID As Integer, ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)

        mvarId = ID

        Dim ldtr As Odbc.OdbcDataReader = Nothing

        If lvarDbHolder.IsOpen Then

            Dim lvarSQLRunner As New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_jednostka_miary", 1, ErrorHandler)

            With lvarSQLRunner
                .AddParameter("p_id_jednostka_miary", mvarId)
                ldtr = .ExecuteQuery
            End With

            If ldtr.HasRows Then

                Do While ldtr.Read()

                    ' A DB null unit becomes "". If several rows are read, the last one is kept.
                    mvarJednostka = IIf(IsDBNull(ldtr.Item("jednostka")), "", ldtr.Item("jednostka"))

                Loop
            End If
            ldtr.Close()
        End If

    End Sub

    Public Sub Save(ByVal lvarDBHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)
        Dim ldtr As Odbc.OdbcDataReader = Nothing

        If lvarDBHolder.IsOpen Then

            ' Only Id = -1 leads to the insert; every other value, including 0, takes the update
            ' path.
            If mvarId = -1 Then
                Dim lvarSQLRunner As New clsSqlRunner(lvarDBHolder, "queries_oem", "cls_jednostka_miary", 2, ErrorHandler)

                With lvarSQLRunner
                    .AddParameter("p_jednostka", mvarJednostka)
                    ldtr = .ExecuteQuery

                End With

                ' The inserted key is taken from an id column. If the query returns no row, Id
                ' stays -1.
                If ldtr.HasRows Then
                    Do While ldtr.Read()
                        mvarId = ldtr.Item("id")
                    Loop
                End If

            Else
                'UPDATE
                Dim lvarSQLRunner As New clsSqlRunner(lvarDBHolder, "queries_oem", "cls_jednostka_miary", 3, ErrorHandler)

                With lvarSQLRunner

                    .AddParameter("p_id_jednostka_miary", mvarId)
                    .AddParameter("p_jednostka", mvarJednostka)

                    ldtr = .ExecuteQuery

                End With
            End If
            ldtr.Close()
        End If
    End Sub

    ''' <summary>
    ''' Deletes the row with the current Id and leaves this object unchanged.
    ''' </summary>
    Public Sub Delete(ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)

        Dim ldtr As Odbc.OdbcDataReader = Nothing

        If lvarDbHolder.IsOpen Then

            Dim lvarSqlRunner As New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_jednostka_miary", 4, ErrorHandler)

            With lvarSqlRunner
                .AddParameter("p_id_jednostka_miary", mvarId)
                ldtr = .ExecuteQuery
            End With
            ldtr.Close()
        End If
    End Sub

    ''' <summary>
    ''' Query 5 runs without parameters. The result is Nothing when the connection is closed or the
    ''' table is empty, so callers must check for it.
    ''' </summary>
    Public Shared Function PobierzWszystkieJednostki(ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler) As DataTable
        Dim ldtr As Odbc.OdbcDataReader = Nothing

        If lvarDbHolder.IsOpen Then

            Dim lvarSqlRunner As New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_jednostka_miary", 5, ErrorHandler)

            With lvarSqlRunner
                ldtr = .ExecuteQuery
            End With
            If ldtr.HasRows Then
                Dim ld As New DataTable
                ld.Load(ldtr)
                Return ld
            End If
            ldtr.Close()
        End If
        Return Nothing
    End Function


    ''' <summary>
    ''' Uses the unit text as the object's display string.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Jednostka
    End Function


End Class
