' Holds one machine record (number, name, description, two extension values, machine group id and
' stone count) and loads, saves, deletes and lists it through numbered queries of the cls_maszyna
' group. The loading constructor reads one row by id. Save inserts when Id is -1 and stores the
' returned key, and otherwise updates; the shared function returns all machines as a DataTable.
' Every database step is skipped when the connection holder reports it closed, and -1 serves as
' the empty value for numeric fields, both as default and for NULL columns.
Imports BasicClasses
Imports System.Data.Odbc

Public Class clsMaszyna

    Private mvarId As Integer
    Private mvarNumer As Integer
    Private mvarNazwa As String
    Private mvarOpis As String
    ''' <summary>
    ''' The two extension values are held as text, although the value constructor accepts Double;
    ''' numbers assigned to them are stored in their string form, so -1 becomes "-1".
    ''' </summary>
    Private mvarWydluzenie_1 As String
    Private mvarWydluzenie_2 As String
    ''' <summary>
    ''' Key of the machine group; -1 when unset or NULL in the database.
    ''' </summary>
    Private mvarGrupaMaszynyId As Integer
    Private mvarIloscKamieni As Integer

    Public Property Id() As Integer
        Get
            Id = mvarId
        End Get
        Set(Value As Integer)
            mvarId = Value
        End Set
    End Property

    Public Property Numer() As Integer
        Get
            Numer = mvarNumer
        End Get
        Set(Value As Integer)
            mvarNumer = Value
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

    Public Property Opis() As String
        Get
            Opis = mvarOpis
        End Get
        Set(Value As String)
            mvarOpis = Value
        End Set
    End Property

    Public Property Wydluzenie_1() As String
        Get
            Wydluzenie_1 = mvarWydluzenie_1
        End Get
        Set(Value As String)
            mvarWydluzenie_1 = Value
        End Set
    End Property

    Public Property Wydluzenie_2() As String
        Get
            Wydluzenie_2 = mvarWydluzenie_2
        End Get
        Set(Value As String)
            mvarWydluzenie_2 = Value
        End Set
    End Property

    Public Property GrupaMaszynyId() As Integer
        Get
            GrupaMaszynyId = mvarGrupaMaszynyId
        End Get
        Set(Value As Integer)
            mvarGrupaMaszynyId = Value
        End Set
    End Property

    Public Property IloscKamieni() As Integer
        Get
            IloscKamieni = mvarIloscKamieni
        End Get
        Set(Value As Integer)
            mvarIloscKamieni = Value
        End Set
    End Property

    ''' <summary>
    ''' Every numeric field defaults to -1, and so do the two extension fields, which therefore
    ''' start as the text "-1" rather than empty; Id -1 sends the first Save to the insert path.
    ''' </summary>
    Public Sub New()
        ' Initialize properties with default values.
        mvarId = -1
        mvarNumer = -1
        mvarNazwa = String.Empty
        mvarOpis = String.Empty
        mvarWydluzenie_1 = -1
        mvarWydluzenie_2 = -1
        mvarGrupaMaszynyId = -1
        mvarIloscKamieni = -1
    End Sub

    ''' <summary>
    ''' Takes the extensions as Double and converts them to text on assignment; an Id other than -1
    ''' makes Save update rather than insert.
    ''' </summary>
    Public Sub New(ByVal Id As Integer, ByVal Numer As Integer, ByVal Nazwa As String, ByVal Opis As String,
                   ByVal Wydluzenie_1 As Double, ByVal Wydluzenie_2 As Double,
                   ByVal GrupaMaszynyId As Integer, ByVal IloscKamieni As Integer)

        mvarId = Id
        mvarNumer = Numer
        mvarNazwa = Nazwa
        mvarOpis = Opis
        mvarWydluzenie_1 = Wydluzenie_1
        mvarWydluzenie_2 = Wydluzenie_2
        mvarGrupaMaszynyId = GrupaMaszynyId
        mvarIloscKamieni = IloscKamieni

    End Sub

    Public Sub New(ID As Integer, lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)

        Dim lvarSql As clsSqlRunner
        Dim lvarDrMaszyna As OdbcDataReader = Nothing

        ' Id is set first, so with a closed connection or no matching row the object keeps the
        ' requested Id while the other fields keep their type defaults (0 or Nothing), not the -1
        ' and empty values of the parameterless constructor.
        mvarId = ID

        If lvarDbHolder.IsOpen() = True Then

            'W tym miejscu wywołujemy polecenie do pobrania danych do obiektu o odpowiednim ID z odpowiedniego pliku z zapytaniami
            lvarSql = New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_maszyna", 1, ErrorHandler)
            With lvarSql
                .AddParameter("p_id_maszyna", mvarId)
                lvarDrMaszyna = .ExecuteQuery()
            End With


            If lvarDrMaszyna.HasRows() = True Then

                Do While lvarDrMaszyna.Read()

                    ' NULL columns map to -1 for numbers and extensions and to an empty string for
                    ' text. IIf returns Object, which is converted to the field's type on
                    ' assignment, and with several rows the last row read wins.
                    mvarNumer = IIf(IsDBNull(lvarDrMaszyna.Item("numer")), -1, lvarDrMaszyna.Item("numer"))
                    mvarNazwa = IIf(IsDBNull(lvarDrMaszyna.Item("nazwa")), String.Empty, lvarDrMaszyna.Item("nazwa"))
                    mvarOpis = IIf(IsDBNull(lvarDrMaszyna.Item("opis")), String.Empty, lvarDrMaszyna.Item("opis"))
                    mvarWydluzenie_1 = IIf(IsDBNull(lvarDrMaszyna.Item("wydluzenie_1")), -1, lvarDrMaszyna.Item("wydluzenie_1"))
                    mvarWydluzenie_2 = IIf(IsDBNull(lvarDrMaszyna.Item("wydluzenie_2")), -1, lvarDrMaszyna.Item("wydluzenie_2"))
                    mvarGrupaMaszynyId = IIf(IsDBNull(lvarDrMaszyna.Item("grupa_maszyny_id")), -1, lvarDrMaszyna.Item("grupa_maszyny_id"))
                    mvarIloscKamieni = IIf(IsDBNull(lvarDrMaszyna.Item("ilosc_kamieni")), -1, lvarDrMaszyna.Item("ilosc_kamieni"))

                Loop
            End If
            lvarDrMaszyna.Close()
        End If

    End Sub

    Public Sub Save(lvarDBHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)

        Dim lvarSQL As clsSqlRunner
        Dim lvarSQLUpdate As clsSqlRunner
        Dim lvarDrContact As OdbcDataReader = Nothing

        If lvarDBHolder.IsOpen() = True Then

            ' Insert query 2 sends the seven data fields and expects the new key back in column
            ' id; update query 3 sends the same fields plus p_id_maszyna. When a column is added,
            ' keep both parameter lists and the loading constructor in step.
            If mvarId = -1 Then

                lvarSQL = New clsSqlRunner(lvarDBHolder, "queries_oem", "cls_maszyna", 2, ErrorHandler)
                With lvarSQL

                    .AddParameter("p_numer", mvarNumer)
                    .AddParameter("p_nazwa", mvarNazwa)
                    .AddParameter("p_opis", mvarOpis)
                    ' The extension parameters carry the String fields, not numbers.
                    .AddParameter("p_wydluzenie_1", mvarWydluzenie_1)
                    .AddParameter("p_wydluzenie_2", mvarWydluzenie_2)
                    .AddParameter("p_grupa_maszyny_id", mvarGrupaMaszynyId)
                    .AddParameter("p_ilosc_kamieni", mvarIloscKamieni)

                    lvarDrContact = .ExecuteQuery()
                End With

                ' If no row comes back, Id stays -1 and the next Save inserts again.
                If lvarDrContact.HasRows() = True Then
                    Do While lvarDrContact.Read()
                        mvarId = lvarDrContact.Item("id")
                    Loop
                End If

            Else

                lvarSQLUpdate = New clsSqlRunner(lvarDBHolder, "queries_oem", "cls_maszyna", 3, ErrorHandler)
                With lvarSQLUpdate

                    .AddParameter("p_id_maszyna", mvarId)
                    .AddParameter("p_numer", mvarNumer)
                    .AddParameter("p_nazwa", mvarNazwa)
                    .AddParameter("p_opis", mvarOpis)
                    .AddParameter("p_wydluzenie_1", mvarWydluzenie_1)
                    .AddParameter("p_wydluzenie_2", mvarWydluzenie_2)
                    .AddParameter("p_grupa_maszyny_id", mvarGrupaMaszynyId)
                    .AddParameter("p_ilosc_kamieni", mvarIloscKamieni)

                    lvarDrContact = .ExecuteQuery()
                End With
            End If
            lvarDrContact.Close()
        End If

    End Sub

    ''' <summary>
    ''' Deletes the row with the current Id through query 4; the object keeps its data.
    ''' </summary>
    Public Sub Delete(lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)

        Dim lvarSQL As clsSqlRunner
        Dim lvarDrContact As OdbcDataReader = Nothing

        If lvarDbHolder.IsOpen() = True Then

            lvarSQL = New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_maszyna", 4, ErrorHandler)
            With lvarSQL
                .AddParameter("p_id_maszyna", mvarId)
                lvarDrContact = .ExecuteQuery()
            End With
            lvarDrContact.Close()

        End If

    End Sub

    ''' <summary>
    ''' Returns all machines from query 5, or Nothing when the connection is closed or no rows are
    ''' returned, so callers must test for Nothing.
    ''' </summary>
    Public Shared Function PobierzWszystkieMaszyny(lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler) As DataTable

        Dim lvarSQL As clsSqlRunner
        Dim lvarDrContact As OdbcDataReader = Nothing
        Dim lvarDataTable As DataTable

        If lvarDbHolder.IsOpen() = True Then

            lvarSQL = New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_maszyna", 5, ErrorHandler)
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
    ''' The text form of a machine is its name.
    ''' </summary>
    Public Overrides Function ToString() As String
        ToString = mvarNazwa
    End Function

End Class
