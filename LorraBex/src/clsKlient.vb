' Holds one customer record (names, address, contact details, tax number, label, shipping, payment
' term and notes) and moves it between memory and the database through clsSqlRunner. A record is
' filled either through the setters and the value constructor or from the database by the
' constructor that takes an ID and a clsDataBase. Save then inserts or updates depending on
' whether Id is still -1, and Delete removes the row with the current Id. The shared functions
' return the customer list and a customer's shipping-address ids as DataTables. Every database
' step first checks IsOpen on the passed holder and does nothing when it reports false.
Imports BasicClasses
Imports System.Data.Odbc

Public Class clsKlient

    ''' <summary>
    ''' Database key of the customer; -1 marks a record not yet stored, and Save uses it to choose
    ''' between insert and update.
    ''' </summary>
    Private mvarId As Integer
    Private mvarNazwaPelna As String
    Private mvarNazwaSkrocona As String
    Private mvarUlica As String
    Private mvarNumer As String
    Private mvarKodPocztowy As String
    Private mvarMiejscowosc As String
    Private mvarKraj As String
    Private mvarTelefon As String
    Private mvarEmail As String
    Private mvarNip As String
    Private mvarEtykieta As String
    Private mvarWysylka As String
    Private mvarTerminPlatnosci As String
    Private mvarUwagi As String

    Public Property Id() As Integer
        Get
            Id = mvarId
        End Get
        Set(Value As Integer)
            mvarId = Value
        End Set
    End Property

    Public Property NazwaPelna() As String
        Get
            NazwaPelna = mvarNazwaPelna
        End Get
        Set(Value As String)
            mvarNazwaPelna = Value
        End Set
    End Property

    Public Property NazwaSkrocona() As String
        Get
            NazwaSkrocona = mvarNazwaSkrocona
        End Get
        Set(Value As String)
            mvarNazwaSkrocona = Value
        End Set
    End Property

    Public Property Ulica() As String
        Get
            Ulica = mvarUlica
        End Get
        Set(Value As String)
            mvarUlica = Value
        End Set
    End Property

    Public Property Numer() As String
        Get
            Numer = mvarNumer
        End Get
        Set(Value As String)
            mvarNumer = Value
        End Set
    End Property

    Public Property KodPocztowy() As String
        Get
            KodPocztowy = mvarKodPocztowy
        End Get
        Set(Value As String)
            mvarKodPocztowy = Value
        End Set
    End Property

    Public Property Miejscowosc() As String
        Get
            Miejscowosc = mvarMiejscowosc
        End Get
        Set(Value As String)
            mvarMiejscowosc = Value
        End Set
    End Property

    Public Property Kraj() As String
        Get
            Kraj = mvarKraj
        End Get
        Set(Value As String)
            mvarKraj = Value
        End Set
    End Property

    Public Property Telefon() As String
        Get
            Telefon = mvarTelefon
        End Get
        Set(Value As String)
            mvarTelefon = Value
        End Set
    End Property

    Public Property Email() As String
        Get
            Email = mvarEmail
        End Get
        Set(Value As String)
            mvarEmail = Value
        End Set
    End Property

    Public Property Nip() As String
        Get
            Nip = mvarNip
        End Get
        Set(Value As String)
            mvarNip = Value
        End Set
    End Property

    Public Property Etykieta() As String
        Get
            Etykieta = mvarEtykieta
        End Get
        Set(Value As String)
            mvarEtykieta = Value
        End Set
    End Property

    Public Property Wysylka() As String
        Get
            Wysylka = mvarWysylka
        End Get
        Set(Value As String)
            mvarWysylka = Value
        End Set
    End Property

    Public Property TerminPlatnosci() As String
        Get
            TerminPlatnosci = mvarTerminPlatnosci
        End Get
        Set(Value As String)
            mvarTerminPlatnosci = Value
        End Set
    End Property

    Public Property Uwagi() As String
        Get
            Uwagi = mvarUwagi
        End Get
        Set(Value As String)
            mvarUwagi = Value
        End Set
    End Property

    ''' <summary>
    ''' Creates an unsaved customer: Id -1 sends the first Save down the insert path, and every text
    ''' field starts as an empty string, so a fresh instance returns empty text rather than Nothing
    ''' from each property.
    ''' </summary>
    Public Sub New()
        ' Initialize properties with default values.
        mvarId = -1
        mvarNazwaPelna = String.Empty
        mvarNazwaSkrocona = String.Empty
        mvarUlica = String.Empty
        mvarNumer = String.Empty
        mvarKodPocztowy = String.Empty
        mvarMiejscowosc = String.Empty
        mvarKraj = String.Empty
        mvarTelefon = String.Empty
        mvarEmail = String.Empty
        mvarNip = String.Empty
        mvarEtykieta = String.Empty
        mvarWysylka = String.Empty
        mvarTerminPlatnosci = String.Empty
        mvarUwagi = String.Empty
    End Sub

    ''' <summary>
    ''' Builds a customer from values already in hand, with no checks or trimming; passing an Id
    ''' other than -1 makes Save update that row instead of inserting. The parameter NazwaSkroc
    ''' fills NazwaSkrocona.
    ''' </summary>
    Public Sub New(ByVal Id As Integer,
                   ByVal NazwaPelna As String,
                   ByVal NazwaSkroc As String,
                   ByVal Ulica As String,
                   ByVal Numer As String,
                   ByVal KodPocztowy As String,
                   ByVal Miejscowosc As String,
                   ByVal Kraj As String,
                   ByVal Telefon As String,
                   ByVal Email As String,
                   ByVal Nip As String,
                   ByVal Etykieta As String,
                   ByVal Wysylka As String,
                   ByVal TerminPlatnosci As String,
                   ByVal Uwagi As String)

        mvarId = Id
        mvarNazwaPelna = NazwaPelna
        mvarNazwaSkrocona = NazwaSkroc
        mvarUlica = Ulica
        mvarNumer = Numer
        mvarKodPocztowy = KodPocztowy
        mvarMiejscowosc = Miejscowosc
        mvarKraj = Kraj
        mvarTelefon = Telefon
        mvarEmail = Email
        mvarNip = Nip
        mvarEtykieta = Etykieta
        mvarWysylka = Wysylka
        mvarTerminPlatnosci = TerminPlatnosci
        mvarUwagi = Uwagi

    End Sub

    ' Load the contact data.
    Public Sub New(ID As Integer, lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)

        Dim lvarSql As clsSqlRunner
        Dim lvarDrKlient As OdbcDataReader = Nothing

        ' The Id is stored before the connection check, so with a closed connection or no matching
        ' row the object keeps the requested key while its text fields stay Nothing, because this
        ' constructor does not preset them to empty strings.
        mvarId = ID

        If lvarDbHolder.IsOpen() = True Then

            ' Query 1 of the cls_klient group serves here as the single-customer lookup, bound by
            ' p_id_klient; the methods below use 2 for insert, 3 for update, 4 for delete and 5
            ' for listing.
            lvarSql = New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_klient", 1, ErrorHandler)

            With lvarSql
                .AddParameter("p_id_klient", mvarId)
                lvarDrKlient = .ExecuteQuery()
            End With

            ' With no matching row nothing is assigned, so an unknown ID yields an object whose
            ' fields other than Id are Nothing.
            If lvarDrKlient.HasRows() = True Then

                ' If the query returns several rows, each row overwrites the fields, leaving the
                ' values of the last row read.
                Do While lvarDrKlient.Read()

                    ' Each column maps DBNull to an empty string, so a NULL nip gives Nip = "".
                    ' IIf evaluates both branches and returns Object, so the column is read twice
                    ' and the result is converted to String on assignment.
                    mvarNazwaPelna = IIf(IsDBNull(lvarDrKlient.Item("nazwa_pelna")), String.Empty, lvarDrKlient.Item("nazwa_pelna"))
                    mvarNazwaSkrocona = IIf(IsDBNull(lvarDrKlient.Item("nazwa_skrocona")), String.Empty, lvarDrKlient.Item("nazwa_skrocona"))
                    mvarUlica = IIf(IsDBNull(lvarDrKlient.Item("ulica")), String.Empty, lvarDrKlient.Item("ulica"))
                    mvarNumer = IIf(IsDBNull(lvarDrKlient.Item("numer")), String.Empty, lvarDrKlient.Item("numer"))
                    mvarKodPocztowy = IIf(IsDBNull(lvarDrKlient.Item("kod_pocztowy")), String.Empty, lvarDrKlient.Item("kod_pocztowy"))
                    mvarMiejscowosc = IIf(IsDBNull(lvarDrKlient.Item("miejscowosc")), String.Empty, lvarDrKlient.Item("miejscowosc"))
                    mvarKraj = IIf(IsDBNull(lvarDrKlient.Item("kraj")), String.Empty, lvarDrKlient.Item("kraj"))
                    mvarTelefon = IIf(IsDBNull(lvarDrKlient.Item("telefon")), String.Empty, lvarDrKlient.Item("telefon"))
                    mvarEmail = IIf(IsDBNull(lvarDrKlient.Item("e_mail")), String.Empty, lvarDrKlient.Item("e_mail"))
                    mvarNip = IIf(IsDBNull(lvarDrKlient.Item("nip")), String.Empty, lvarDrKlient.Item("nip"))
                    mvarEtykieta = IIf(IsDBNull(lvarDrKlient.Item("etykieta")), String.Empty, lvarDrKlient.Item("etykieta"))
                    mvarWysylka = IIf(IsDBNull(lvarDrKlient.Item("wysylka")), String.Empty, lvarDrKlient.Item("wysylka"))
                    mvarTerminPlatnosci = IIf(IsDBNull(lvarDrKlient.Item("termin_platnosci")), String.Empty, lvarDrKlient.Item("termin_platnosci"))
                    mvarUwagi = IIf(IsDBNull(lvarDrKlient.Item("uwagi")), String.Empty, lvarDrKlient.Item("uwagi"))

                Loop
            End If
            ' Closing the reader after all rows are consumed frees the connection for the next
            ' command.
            lvarDrKlient.Close()
        End If

    End Sub

    ''' <summary>
    ''' With Id -1 it runs insert query 2 and takes the new key from the returned id column;
    ''' otherwise it runs update query 3 keyed on the current Id. Both branches send the same
    ''' fourteen text fields, so a new column must be added to both parameter lists and to the
    ''' loading constructor.
    ''' </summary>
    Public Sub Save(lvarDBHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)

        Dim lvarSQL As clsSqlRunner
        Dim lvarSQLUpdate As clsSqlRunner
        Dim lvarDrContact As OdbcDataReader = Nothing

        If lvarDBHolder.IsOpen() = True Then

            ' -1 is the unsaved marker set by the parameterless constructor; any other value,
            ' including one passed to the other constructors, takes the update path.
            If mvarId = -1 Then

                lvarSQL = New clsSqlRunner(lvarDBHolder, "queries_oem", "cls_klient", 2, ErrorHandler)
                With lvarSQL

                    .AddParameter("p_nazwa_pelna", mvarNazwaPelna)
                    .AddParameter("p_nazwa_skrocona", mvarNazwaSkrocona)
                    .AddParameter("p_ulica", mvarUlica)
                    .AddParameter("p_numer", mvarNumer)
                    .AddParameter("p_kod_pocztowy", mvarKodPocztowy)
                    .AddParameter("p_miejscowosc", mvarMiejscowosc)
                    .AddParameter("p_kraj", mvarKraj)
                    .AddParameter("p_telefon", mvarTelefon)
                    .AddParameter("p_e_mail", mvarEmail)
                    .AddParameter("p_nip", mvarNip)
                    .AddParameter("p_etykieta", mvarEtykieta)
                    .AddParameter("p_wysylka", mvarWysylka)
                    .AddParameter("p_termin_platnosci", mvarTerminPlatnosci)
                    .AddParameter("p_uwagi", mvarUwagi)

                    lvarDrContact = .ExecuteQuery()
                End With

                ' The object gets its database key only when the insert returns a row; if none
                ' comes back, Id stays -1 and a later Save inserts again.
                If lvarDrContact.HasRows() = True Then
                    Do While lvarDrContact.Read()
                        ' The id column arrives as Object and is converted implicitly to Integer;
                        ' with several rows the last one wins.
                        mvarId = lvarDrContact.Item("id")
                    Loop
                End If

            Else

                lvarSQLUpdate = New clsSqlRunner(lvarDBHolder, "queries_oem", "cls_klient", 3, ErrorHandler)
                With lvarSQLUpdate

                    .AddParameter("p_id_klient", mvarId)
                    .AddParameter("p_nazwa_pelna", mvarNazwaPelna)
                    .AddParameter("p_nazwa_skrocona", mvarNazwaSkrocona)
                    .AddParameter("p_ulica", mvarUlica)
                    .AddParameter("p_numer", mvarNumer)
                    .AddParameter("p_kod_pocztowy", mvarKodPocztowy)
                    .AddParameter("p_miejscowosc", mvarMiejscowosc)
                    .AddParameter("p_kraj", mvarKraj)
                    .AddParameter("p_telefon", mvarTelefon)
                    .AddParameter("p_e_mail", mvarEmail)
                    .AddParameter("p_nip", mvarNip)
                    .AddParameter("p_etykieta", mvarEtykieta)
                    .AddParameter("p_wysylka", mvarWysylka)
                    .AddParameter("p_termin_platnosci", mvarTerminPlatnosci)
                    .AddParameter("p_uwagi", mvarUwagi)

                    lvarDrContact = .ExecuteQuery()
                End With
            End If
            ' A single Close serves both branches, since each of them assigns the reader.
            lvarDrContact.Close()
        End If

    End Sub

    ''' <summary>
    ''' Removes the row matching the current Id through query 4; the object keeps its fields and its
    ''' Id after the call.
    ''' </summary>
    Public Sub Delete(lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)

        Dim lvarSQL As clsSqlRunner
        Dim lvarDrContact As OdbcDataReader = Nothing

        If lvarDbHolder.IsOpen() = True Then

            lvarSQL = New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_klient", 4, ErrorHandler)
            With lvarSQL
                .AddParameter("p_id_klient", mvarId)
                lvarDrContact = .ExecuteQuery()
            End With
            lvarDrContact.Close()

        End If

    End Sub

    ''' <summary>
    ''' Returns all customers from listing query 5 as a DataTable whose columns are whatever the
    ''' query selects. The result is Nothing when the connection is closed or no rows come back, so
    ''' callers must test for Nothing rather than for an empty table.
    ''' </summary>
    Public Shared Function PobierzWszystkichKlientow(lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler) As DataTable

        Dim lvarSQL As clsSqlRunner
        Dim lvarDrContact As OdbcDataReader = Nothing
        Dim lvarDataTable As DataTable

        If lvarDbHolder.IsOpen() = True Then

            lvarSQL = New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_klient", 5, ErrorHandler)
            With lvarSQL
                lvarDrContact = .ExecuteQuery()
            End With

            If lvarDrContact.HasRows() = True Then

                lvarDataTable = New DataTable
                ' DataTable.Load reads the reader to its end, so the Close below only releases it.
                lvarDataTable.Load(lvarDrContact)

            End If
            lvarDrContact.Close()

        End If

        Return lvarDataTable

    End Function

    ''' <summary>
    ''' Returns the ids of the rows in oem.adres_wysylki whose klient_id equals IdKlienta as a
    ''' one-column DataTable, or Nothing when there are none or the connection is closed. Unlike the
    ''' other methods, it passes literal SQL text to clsSqlRunner instead of a numbered query.
    ''' </summary>
    Public Shared Function PobierzWszystkieAdresy(lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler, IdKlienta As Integer) As DataTable

        Dim lvarSql As clsSqlRunner
        Dim lvarDrKlient As OdbcDataReader = Nothing
        Dim lvarDtAdresy As DataTable

        If lvarDbHolder.IsOpen() = True Then

            ' The integer is concatenated into the statement: for example, IdKlienta 12 gives
            ' SELECT id FROM oem.adres_wysylki WHERE klient_id=12;.
            lvarSql = New clsSqlRunner(lvarDbHolder, "SELECT id FROM oem.adres_wysylki WHERE klient_id=" & IdKlienta & ";", ErrorHandler)
            With lvarSql
                lvarDrKlient = .ExecuteQuery()
            End With

            If lvarDrKlient.HasRows() = True Then
                lvarDtAdresy = New DataTable
                lvarDtAdresy.Load(lvarDrKlient)
            End If
            lvarDrKlient.Close()

        End If

        Return lvarDtAdresy

    End Function

    ''' <summary>
    ''' Converting a customer to text yields its short name, so NazwaSkrocona is what appears
    ''' wherever an instance is shown as a string, such as in list controls without a display
    ''' member.
    ''' </summary>
    Public Overrides Function ToString() As String
        ToString = NazwaSkrocona
    End Function

End Class
