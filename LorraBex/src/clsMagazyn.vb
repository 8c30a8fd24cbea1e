' Holds one warehouse, just an Id and a name, and loads, saves, deletes and lists it through
' numbered queries of the cls_magazyn group, in the same pattern as the customer class. Id -1
' marks an unsaved warehouse: Save inserts it and picks up the generated id, any other Id is
' updated, and each database step does nothing when the holder reports the connection closed.
Imports BasicClasses
Imports System.Data.Odbc

Public Class clsMagazyn

    Private mvarId As Integer
    Private mvarNazwa As String


    Public Property Id() As Integer
        Get
            Id = mvarId
        End Get
        Set(Value As Integer)
            mvarId = Value
        End Set
    End Property

    Public Property Nazwa() As String
        Get
            Nazwa = mvarNazwa
        End Get
        Set(Value As String)
            mvarNazwa = Value
        End Set
    End Property

    ''' <summary>
    ''' Id -1 makes the first Save take the insert path.
    ''' </summary>
    Public Sub New()
        ' Initialize properties with default values.
        mvarId = -1
        mvarNazwa = String.Empty
    End Sub

    Public Sub New(ByVal Id As Integer, ByVal Nazwa As String)

        mvarId = Id
        mvarNazwa = Nazwa

    End Sub

    Public Sub New(ID As Integer, lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)

        Dim lvarSql As clsSqlRunner
        Dim lvarDrMagazyn As OdbcDataReader = Nothing

        ' The requested Id is kept even when the connection is closed or no row matches; Nazwa
        ' then stays Nothing, since this constructor does not preset it.
        mvarId = ID

        If lvarDbHolder.IsOpen() = True Then

            'W tym miejscu wywołujemy polecenie do pobrania danych do obiektu o odpowiednim ID z odpowiedniego pliku z zapytaniami
            lvarSql = New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_magazyn", 1, ErrorHandler)
            With lvarSql
                .AddParameter("p_id_magazyn", mvarId)
                lvarDrMagazyn = .ExecuteQuery()
            End With


            If lvarDrMagazyn.HasRows() = True Then

                Do While lvarDrMagazyn.Read()

                    ' A NULL name becomes an empty string; with several rows, the last one read is
                    ' kept.
                    mvarNazwa = IIf(IsDBNull(lvarDrMagazyn.Item("nazwa")), "", lvarDrMagazyn.Item("nazwa"))

                Loop
            End If
            lvarDrMagazyn.Close()
        End If

    End Sub

    Public Sub Save(lvarDBHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)

        Dim lvarSQL As clsSqlRunner
        Dim lvarSQLUpdate As clsSqlRunner
        Dim lvarDrContact As OdbcDataReader = Nothing

        If lvarDBHolder.IsOpen() = True Then

            ' Insert query 2 needs only the name and returns the new key in column id; update
            ' query 3 also takes p_id_magazyn.
            If mvarId = -1 Then

                lvarSQL = New clsSqlRunner(lvarDBHolder, "queries_oem", "cls_magazyn", 2, ErrorHandler)
                With lvarSQL

                    .AddParameter("p_nazwa", mvarNazwa)

                    lvarDrContact = .ExecuteQuery()
                End With

                ' If the insert returns no row, Id stays -1 and a later Save inserts again.
                If lvarDrContact.HasRows() = True Then
                    Do While lvarDrContact.Read()
                        mvarId = lvarDrContact.Item("id")
                    Loop
                End If

            Else

                lvarSQLUpdate = New clsSqlRunner(lvarDBHolder, "queries_oem", "cls_magazyn", 3, ErrorHandler)
                With lvarSQLUpdate

                    .AddParameter("p_id_magazyn", mvarId)
                    .AddParameter("p_nazwa", mvarNazwa)

                    lvarDrContact = .ExecuteQuery()
                End With
            End If
            lvarDrContact.Close()
        End If

    End Sub

    ''' <summary>
    ''' Removes the row with the current Id through query 4; the object itself is not reset.
    ''' </summary>
    Public Sub Delete(lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)

        Dim lvarSQL As clsSqlRunner
        Dim lvarDrContact As OdbcDataReader = Nothing

        If lvarDbHolder.IsOpen() = True Then

            lvarSQL = New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_magazyn", 4, ErrorHandler)
            With lvarSQL
                .AddParameter("p_id_magazyn", mvarId)
                lvarDrContact = .ExecuteQuery()
            End With
            lvarDrContact.Close()

        End If

    End Sub

    ''' <summary>
    ''' Lists every warehouse from query 5, or returns Nothing when the connection is closed or no
    ''' rows come back, so callers must test for Nothing.
    ''' </summary>
    Public Shared Function PobierzWszystkieOpcje(lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler) As DataTable

        Dim lvarSQL As clsSqlRunner
        Dim lvarDrContact As OdbcDataReader = Nothing
        Dim lvarDataTable As DataTable

        If lvarDbHolder.IsOpen() = True Then

            lvarSQL = New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_magazyn", 5, ErrorHandler)
            With lvarSQL

                lvarDrContact = .ExecuteQuery()

            End With

            If lvarDrContact.HasRows() = True Then

                lvarDataTable = New DataTable
                lvarDataTable.Load(lvarDrContact)

            End If
            lvarDrContact.Close()

        End If

        Return lvarDataTable

    End Function

    ''' <summary>
    ''' The text form is the name, so a warehouse shown as a string displays Nazwa.
    ''' </summary>
    Public Overrides Function ToString() As String
        ToString = mvarNazwa
    End Function

End Class
