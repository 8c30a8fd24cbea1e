' Holds one database record of sixteen values besides its id, and reads, saves and deletes it
' through the numbered queries of the cls_swiadectwo group in queries_oem, run by clsSqlRunner.
' The id is kept as text but exposed as an Integer, and -1 marks a record not yet stored. Save
' then runs query 2 and takes the new id from its result; otherwise it runs query 3 with the id
' plus the same sixteen values. Size, tolerances and weight are held as strings, every value
' reaches the query as text, and each database method does nothing when the connection is closed.
Imports System.Data.Odbc
Imports BasicClasses

Public Class clsSwiadectwo
#Region "properties"
    ''' <summary>
    ''' Stored as text; the Id property converts on every access, e.g. setting 42 stores "42" and
    ''' reading converts it back to 42.
    ''' </summary>
    Private mvarId As String
    Private mvarPaczkiWysylkiId As Integer
    Private mvarNumerZlecenia As String
    Private mvarKlientId As Integer
    Private mvarNrZamowieniaKlienta As String
    Private mvarNumerFaktury As String
    Private mvarDataZamowienia As Date
    Private mvarGatunekId As Integer
    Private mvarWytop As String
    Private mvarNormaWykonania As String
    Private mvarPakowanieId As Integer
    Private mvarWymiar As String
    Private mvarTolDolna As String
    Private mvarTolGorna As String
    Private mvarWaga As String
    Private mvarIloscSztuk As Integer
    Private mvarDataWydruku As Date

    Public Property Id() As Integer
        Get
            Id = CType(mvarId, Integer)
        End Get
        Set(ByVal value As Integer)
            mvarId = CType(value, String)
        End Set
    End Property

    Public Property PaczkiWysylkiId() As Integer
        Get
            PaczkiWysylkiId = mvarPaczkiWysylkiId
        End Get
        Set(ByVal value As Integer)
            mvarPaczkiWysylkiId = value
        End Set
    End Property

    Public Property NumerZlecenia() As String
        Get
            NumerZlecenia = mvarNumerZlecenia
        End Get
        Set(ByVal value As String)
            mvarNumerZlecenia = value
        End Set
    End Property

    Public Property KlientId() As Integer
        Get
            KlientId = mvarKlientId
        End Get
        Set(ByVal value As Integer)
            mvarKlientId = value
        End Set
    End Property

    Public Property NrZamowieniaKlienta() As String
        Get
            NrZamowieniaKlienta = mvarNrZamowieniaKlienta
        End Get
        Set(ByVal value As String)
            mvarNrZamowieniaKlienta = value
        End Set
    End Property

    Public Property NumerFaktury() As String
        Get
            NumerFaktury = mvarNumerFaktury
        End Get
        Set(ByVal value As String)
            mvarNumerFaktury = value
        End Set
    End Property

    Public Property DataZamowienia() As Date
        Get
            DataZamowienia = mvarDataZamowienia
        End Get
        Set(ByVal value As Date)
            mvarDataZamowienia = value
        End Set
    End Property

    Public Property GatunekId() As Integer
        Get
            GatunekId = mvarGatunekId
        End Get
        Set(ByVal value As Integer)
            mvarGatunekId = value
        End Set
    End Property

    Public Property Wytop() As String
        Get
            Wytop = mvarWytop
        End Get
        Set(ByVal value As String)
            mvarWytop = value
        End Set
    End Property

    Public Property NormaWykonania() As String
        Get
            NormaWykonania = mvarNormaWykonania
        End Get
        Set(ByVal value As String)
            mvarNormaWykonania = value
        End Set
    End Property

    Public Property PakowanieId() As Integer
        Get
            PakowanieId = mvarPakowanieId
        End Get
        Set(ByVal value As Integer)
            mvarPakowanieId = value
        End Set
    End Property

    Public Property Wymiar() As String
        Get
            Wymiar = mvarWymiar
        End Get
        Set(ByVal value As String)
            mvarWymiar = value
        End Set
    End Property

    Public Property TolDolna() As String
        Get
            TolDolna = mvarTolDolna
        End Get
        Set(ByVal value As String)
            mvarTolDolna = value
        End Set
    End Property

    Public Property TolGorna() As String
        Get
            TolGorna = mvarTolGorna
        End Get
        Set(ByVal value As String)
            mvarTolGorna = value
        End Set
    End Property

    Public Property Waga() As String
        Get
            Waga = mvarWaga
        End Get
        Set(ByVal value As String)
            mvarWaga = value
        End Set
    End Property

    Public Property IloscSztuk() As Integer
        Get
            IloscSztuk = mvarIloscSztuk
        End Get
        Set(ByVal value As Integer)
            mvarIloscSztuk = value
        End Set
    End Property

    Public Property DataWydruku() As Date
        Get
            DataWydruku = mvarDataWydruku
        End Get
        Set(ByVal value As Date)
            mvarDataWydruku = value
        End Set
    End Property
#End Region

#Region "life&death"
    ''' <summary>
    ''' The four integer ids start at -1 and the piece count at 0. The numeric 0 given to the four
    ''' string fields becomes the text "0", and both dates take Date's default value, since a Date
    ''' cannot hold Nothing.
    ''' </summary>
    Public Sub New()
        ' Implicitly converted to the text "-1", which the numeric check in Save treats as a new
        ' record.
        mvarId = -1
        mvarPaczkiWysylkiId = -1
        mvarNumerZlecenia = String.Empty
        mvarKlientId = -1
        mvarNrZamowieniaKlienta = String.Empty
        mvarNumerFaktury = String.Empty
        mvarDataZamowienia = Nothing
        mvarGatunekId = -1
        mvarWytop = String.Empty
        mvarNormaWykonania = String.Empty
        mvarPakowanieId = -1
        mvarWymiar = 0
        mvarTolDolna = 0
        mvarTolGorna = 0
        mvarWaga = 0
        mvarIloscSztuk = 0
        mvarDataWydruku = Nothing
    End Sub

    ''' <summary>
    ''' Copies values as given. DataZamowienia arrives as text and is converted to a Date on
    ''' assignment, and the three Double values become strings; both conversions follow the current
    ''' culture, e.g. 0.5 becomes "0,5" under a culture with a decimal comma.
    ''' </summary>
    Public Sub New(ByVal Id As String, ByVal PaczkiWysylkiId As Integer, ByVal NumerZlecenia As String, ByVal KlientId As Integer, ByVal NrZamowieniaKlienta As String, ByVal NumerFaktury As String, ByVal DataZamowienia As String, ByVal GatunekId As Integer, ByVal Wytop As String, ByVal NormaWykonania As String, ByVal PakowanieId As Integer, ByVal Wymiar As String, ByVal TolDolna As Double, ByVal TolGorna As Double, ByVal Waga As Double, ByVal IloscSztuk As Integer, ByVal DataWydruku As Date)
        mvarId = Id
        mvarPaczkiWysylkiId = PaczkiWysylkiId
        mvarNumerZlecenia = NumerZlecenia
        mvarKlientId = KlientId
        mvarNrZamowieniaKlienta = NrZamowieniaKlienta
        mvarNumerFaktury = NumerFaktury
        mvarDataZamowienia = DataZamowienia
        mvarGatunekId = GatunekId
        mvarWytop = Wytop
        mvarNormaWykonania = NormaWykonania
        mvarPakowanieId = PakowanieId
        mvarWymiar = Wymiar
        mvarTolDolna = TolDolna
        mvarTolGorna = TolGorna
        mvarWaga = Waga
        mvarIloscSztuk = IloscSztuk
        mvarDataWydruku = DataWydruku
    End Sub


    ''' <summary>
    ''' Loads all sixteen values by id with query 1. This constructor sets only the id first, so
    ''' with a closed connection or no matching row the fields keep .NET defaults (Nothing for
    ''' strings, 0 for integers, Date's default for dates), not the -1 and empty values of the
    ''' parameterless constructor.
    ''' </summary>
    Public Sub New(ByVal ID As String, ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)
        mvarId = ID
        Dim MyReader As OdbcDataReader = Nothing

        If lvarDbHolder.IsOpen Then
            Dim lvarSqlRunner As New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_swiadectwo", 1, ErrorHandler)
            With lvarSqlRunner
                .AddParameter("p_id_swiadectwo", mvarId)
                MyReader = .ExecuteQuery
            End With

            If MyReader.HasRows Then
                ' A null column maps to -1 for ids, an empty string for text and 0 for the piece
                ' count. The size, tolerance and weight fields get an empty string here rather
                ' than the "0" the parameterless constructor gives. With several rows the last one
                ' wins.
                While MyReader.Read
                    mvarPaczkiWysylkiId = IIf(IsDBNull(MyReader("paczki_wysylki_id")), -1, MyReader("paczki_wysylki_id"))
                    mvarNumerZlecenia = IIf(IsDBNull(MyReader("numer_zlecenia")), String.Empty, MyReader("numer_zlecenia"))
                    mvarKlientId = IIf(IsDBNull(MyReader("klient_id")), -1, MyReader("klient_id"))
                    mvarNrZamowieniaKlienta = IIf(IsDBNull(MyReader("nr_zamowienia_klienta")), String.Empty, MyReader("nr_zamowienia_klienta"))
                    mvarNumerFaktury = IIf(IsDBNull(MyReader("numer_faktury")), String.Empty, MyReader("numer_faktury"))
                    ' IIf returns Object, so a null date arrives as Nothing and is stored as
                    ' Date's default value.
                    mvarDataZamowienia = IIf(IsDBNull(MyReader("data_zamowienia")), Nothing, MyReader("data_zamowienia"))
                    mvarGatunekId = IIf(IsDBNull(MyReader("gatunek_id")), -1, MyReader("gatunek_id"))
                    mvarWytop = IIf(IsDBNull(MyReader("wytop")), String.Empty, MyReader("wytop"))
                    mvarNormaWykonania = IIf(IsDBNull(MyReader("norma_wykonania")), String.Empty, MyReader("norma_wykonania"))
                    mvarPakowanieId = IIf(IsDBNull(MyReader("pakowanie_id")), -1, MyReader("pakowanie_id"))
                    mvarWymiar = IIf(IsDBNull(MyReader("wymiar")), String.Empty, MyReader("wymiar"))
                    mvarTolDolna = IIf(IsDBNull(MyReader("tol_dolna")), String.Empty, MyReader("tol_dolna"))
                    mvarTolGorna = IIf(IsDBNull(MyReader("tol_gorna")), String.Empty, MyReader("tol_gorna"))
                    mvarWaga = IIf(IsDBNull(MyReader("waga")), String.Empty, MyReader("waga"))
                    mvarIloscSztuk = IIf(IsDBNull(MyReader("ilosc_sztuk")), 0, MyReader("ilosc_sztuk"))
                    mvarDataWydruku = IIf(IsDBNull(MyReader("data_wydruku")), Nothing, MyReader("data_wydruku"))

                End While
            End If
            MyReader.Close()
        End If

    End Sub
#End Region

#Region "lib"
    Public Sub Save(ByVal lvarDBHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)
        Dim MyReader As OdbcDataReader = Nothing

        If lvarDBHolder.IsOpen Then
            ' mvarId is text, so Visual Basic compares it numerically with -1: "-1" runs query 2
            ' and any other number runs query 3.
            If mvarId = -1 Then
                Dim lvarSqlRunner As New clsSqlRunner(lvarDBHolder, "queries_oem", "cls_swiadectwo", 2, ErrorHandler)
                With lvarSqlRunner
                    .AddParameter("p_paczki_wysylki_id", CStr(mvarPaczkiWysylkiId))
                    .AddParameter("p_numer_zlecenia", mvarNumerZlecenia)
                    .AddParameter("p_klient_id", CStr(mvarKlientId))
                    .AddParameter("p_nr_zamowienia_klienta", mvarNrZamowieniaKlienta)
                    .AddParameter("p_numer_faktury", mvarNumerFaktury)
                    ' Dates are passed as text through CStr, so their format depends on the
                    ' current culture's date settings.
                    .AddParameter("p_data_zamowienia", CStr(mvarDataZamowienia))
                    .AddParameter("p_gatunek_id", CStr(mvarGatunekId))
                    .AddParameter("p_wytop", mvarWytop)
                    .AddParameter("p_norma_wykonania", mvarNormaWykonania)
                    .AddParameter("p_pakowanie_id", CStr(mvarPakowanieId))
                    .AddParameter("p_wymiar", mvarWymiar)
                    .AddParameter("p_tol_dolna", mvarTolDolna)
                    .AddParameter("p_tol_gorna", mvarTolGorna)
                    .AddParameter("p_waga", mvarWaga)
                    .AddParameter("p_ilosc_sztuk", CStr(mvarIloscSztuk))
                    .AddParameter("p_data_wydruku", CStr(mvarDataWydruku))
                    MyReader = .ExecuteQuery
                End With
                If MyReader.HasRows Then
                    While MyReader.Read
                        ' Stores the id returned by query 2 as text, e.g. 103 becomes "103"; the
                        ' object no longer reads as new, so the next Save runs query 3.
                        mvarId = CType(MyReader("id"), String)
                    End While
                End If
            Else
                ' Sends the id first, then the same sixteen values in the same order and form as
                ' query 2.
                Dim lvarSqlRunner As New clsSqlRunner(lvarDBHolder, "queries_oem", "cls_swiadectwo", 3, ErrorHandler)
                With lvarSqlRunner
                    .AddParameter("p_id_swiadectwo", mvarId)
                    .AddParameter("p_paczki_wysylki_id", CStr(mvarPaczkiWysylkiId))
                    .AddParameter("p_numer_zlecenia", mvarNumerZlecenia)
                    .AddParameter("p_klient_id", CStr(mvarKlientId))
                    .AddParameter("p_nr_zamowienia_klienta", mvarNrZamowieniaKlienta)
                    .AddParameter("p_numer_faktury", mvarNumerFaktury)
                    .AddParameter("p_data_zamowienia", CStr(mvarDataZamowienia))
                    .AddParameter("p_gatunek_id", CStr(mvarGatunekId))
                    .AddParameter("p_wytop", mvarWytop)
                    .AddParameter("p_norma_wykonania", mvarNormaWykonania)
                    .AddParameter("p_pakowanie_id", CStr(mvarPakowanieId))
                    .AddParameter("p_wymiar", mvarWymiar)
                    .AddParameter("p_tol_dolna", mvarTolDolna)
                    .AddParameter("p_tol_gorna", mvarTolGorna)
                    .AddParameter("p_waga", mvarWaga)
                    .AddParameter("p_ilosc_sztuk", CStr(mvarIloscSztuk))
                    .AddParameter("p_data_wydruku", CStr(mvarDataWydruku))
                    MyReader = .ExecuteQuery
                End With
            End If
            MyReader.Close()
        End If
    End Sub

    ''' <summary>
    ''' Removes the record by its text id with query 4; the object's fields are left unchanged,
    ''' including its id.
    ''' </summary>
    Public Sub Delete(ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)
        Dim MyReader As OdbcDataReader = Nothing

        If lvarDbHolder.IsOpen Then
            Dim lvarSqlRunner As New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_swiadectwo", 4, ErrorHandler)
            With lvarSqlRunner
                .AddParameter("p_id_swiadectwo", mvarId)
                MyReader = .ExecuteQuery
            End With
            MyReader.Close()
        End If
    End Sub
#End Region

End Class
