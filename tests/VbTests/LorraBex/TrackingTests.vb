Imports BasicClasses
Imports LorraBex

''' <summary>
''' The rows the tracking records refer to: oem dictionaries, staff and machines, tracking orders
''' with their lines and schemes (the first scheme with two positions, the first of them on two
''' machines) and wires. Every row gets an id of its own from a random range, so a value sent to
''' the wrong column is seen. Dispose deletes these rows and those the tests track, newest first.
''' </summary>
Public Class TrackingFixture
    Implements IDisposable

    ''' <summary>
    ''' Opened once for the whole test class and shared by its tests; Dispose closes it only after
    ''' every tracked row is deleted.
    ''' </summary>
    Public ReadOnly Db As clsDataBase = TestDb.Open()
    ''' <summary>
    ''' Eight hex digits appended to every name the fixture inserts, so the print test can expect
    ''' exact texts such as "K-" &amp; U and "M1-" &amp; U &amp; ", M2-" &amp; U.
    ''' </summary>
    Public ReadOnly U As String = Guid.NewGuid().ToString("N").Substring(0, 8)
    ''' <summary>
    ''' Table/id pairs in the order they were inserted, from Add and from the tests through Track;
    ''' Dispose walks them backwards.
    ''' </summary>
    Private ReadOnly mvarRows As New List(Of Tuple(Of String, Object))
    ''' <summary>
    ''' The starting id is a random multiple of 1000 between 10,000,000 and 999,999,000. Add
    ''' increments before use, so if Next returns 12345 the first row gets 12345001, the next
    ''' 12345002, and so on across all tables.
    ''' </summary>
    Private mvarNextId As Integer = New Random().Next(10000, 1000000) * 1000

    ''' <summary>
    ''' Two rows of each: the tests save a record with the first and update it to the second.
    ''' </summary>
    Public ReadOnly Pracownik, Grupa, Maszyna, Pakowanie, Status, Klient, Gatunek, Magazyn, Jednostka, Material, OemZlecenie,
                    OemPozycja, Opcja, OpcjaPozycji, Zwick, Zlecenie, PozycjaZlecenia, Schemat, PozycjaSchematu, Drut As Integer()

    ''' <summary>
    ''' Each table is filled after the tables its columns point to (Klient before Zlecenie, Zlecenie
    ''' before PozycjaZlecenia, Schemat before PozycjaSchematu), because the values passed are ids
    ''' taken from arrays filled earlier. Reordering these lines would pass Nothing or insert a
    ''' reference before its target exists.
    ''' </summary>
    Public Sub New()
        ' Both workers get the same first and last name; the print test reads the first one back
        ' as "Jan Kowalski-" & U, the two columns joined by a space.
        Pracownik = Two("oem.pracownik", "imie, nazwisko", "Jan", "Kowalski-" & U)
        Grupa = Two("oem.grupa_maszyny", "nazwa", "G-" & U)
        ' Two separate Adds rather than Two, so the machines get different names and the print
        ' test can check how they are joined.
        Maszyna = {Add("oem.maszyna", "nazwa", "M1-" & U), Add("oem.maszyna", "nazwa", "M2-" & U)}
        Pakowanie = Two("oem.pakowanie", "nazwa", "P-" & U)
        Status = Two("oem.status", "nazwa", "S-" & U)
        Klient = Two("oem.klient", "nazwa_skrocona", "K-" & U)
        Gatunek = Two("oem.gatunek", "nazwa", "Gat-" & U)
        Magazyn = Two("oem.magazyn", "nazwa", "Mag-" & U)
        Jednostka = Two("oem.jednostka_miary", "jednostka", "kg-" & U)
        Material = Two("oem.material", "wytop", "W-" & U)
        OemZlecenie = Two("oem.zlecenie", "numer", "Z-" & U)
        ' Both positions point at the first oem order, which must already exist.
        OemPozycja = Two("oem.pozycje_zlecenia", "zlecenie_id", OemZlecenie(0))
        Opcja = Two("tracking.opcja", "nazwa", "O-" & U)
        OpcjaPozycji = Two("tracking.opcja_pozycji_schematu", "nazwa", "OP-" & U)
        Zwick = Two("tracking.zwick_ustawienie", "nazwa", "Zw-" & U)
        Zlecenie = Two("tracking.zlecenie", "numer, klient_id", "TZ-" & U, Klient(0))
        ' The dimension is stored as the text "2,0", and the print test expects exactly that text
        ' back.
        PozycjaZlecenia = Two("tracking.pozycje_zlecenia", "zlecenie_id, gatunek_id, wymiar", Zlecenie(0), Gatunek(0), "2,0")
        ' The quantity 150 comes back from the print table as the Double 150.0.
        Schemat = Two("tracking.schemat", "pozycje_zlecenia_id, ilosc", PozycjaZlecenia(0), 150)
        ' Only the first position has a worker, and only the first gets machines (next lines). The
        ' second position therefore gives the print test an empty worker and a DBNull machine.
        PozycjaSchematu = {Add("tracking.pozycje_schematu", "schemat_id, wymiar_wejsciowy, wymiar_koncowy, pracownik_id",
                               Schemat(0), 3.2, 2.5, Pracownik(0)),
                           Add("tracking.pozycje_schematu", "schemat_id, wymiar_wejsciowy, wymiar_koncowy", Schemat(0), 2.5, 2.0)}
        ' Two machine links on the first position, inserted M1 then M2; the print row lists them
        ' as "M1-…, M2-…".
        Add("tracking.maszyna_pozycji_schematu", "pozycje_schematu_id, maszyna_id", PozycjaSchematu(0), Maszyna(0))
        Add("tracking.maszyna_pozycji_schematu", "pozycje_schematu_id, maszyna_id", PozycjaSchematu(0), Maszyna(1))
        ' Both wires sit on the first scheme position, so the Rodzic and Kontrola tests can switch
        ' between them.
        Drut = Two("tracking.drut", "pozycje_schematu_id", PozycjaSchematu(0))
    End Sub

    ''' <summary>
    ''' Inserts the same values twice and returns both new ids, e.g. {12345003, 12345004}. Each
    ''' insert draws its own id from mvarNextId.
    ''' </summary>
    Private Function Two(ByVal Table As String, ByVal Columns As String, ByVal ParamArray Values() As Object) As Integer()
        Return {Add(Table, Columns, Values), Add(Table, Columns, Values)}
    End Function

    ''' <summary>
    ''' Builds the INSERT with the id as the first column. For Columns "nazwa" and one value, the
    ''' SQL is "INSERT INTO t (id, nazwa) VALUES (?, ?)" with the arguments {id, value}. Scalar adds
    ''' the arguments in that order, so each ? is filled positionally. The row is then tracked so
    ''' Dispose removes it.
    ''' </summary>
    Public Function Add(ByVal Table As String, ByVal Columns As String, ByVal ParamArray Values() As Object) As Integer
        mvarNextId += 1
        Scalar(Db, New clsErrorHandler, "INSERT INTO " & Table & " (id, " & Columns & ") VALUES (?" &
               String.Concat(Enumerable.Repeat(", ?", Values.Length)) & ")", {CObj(mvarNextId)}.Concat(Values).ToArray())
        Track(Table, mvarNextId)
        Return mvarNextId
    End Function

    ''' <summary>
    ''' Public so each round trip can register the row its record inserted as soon as the id exists.
    ''' A test that fails before its own Delete still has its row removed by Dispose.
    ''' </summary>
    Public Sub Track(ByVal Table As String, ByVal Id As Object)
        mvarRows.Add(Tuple.Create(Table, Id))
    End Sub

    ''' <summary>
    ''' First clears the print rows left under the first scheme, e.g. when the print test fails
    ''' before UsunKlucz. Then it deletes the tracked rows. Rows a test already deleted just match
    ''' nothing.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Scalar(Db, New clsErrorHandler, "DELETE FROM tracking.tmp_wydruku_schematu WHERE id_schematu_produkcji = ?", Schemat(0))
        ' Newest first: a wire is removed before its scheme position, the position before its
        ' scheme, and the scheme before its order line.
        For i = mvarRows.Count - 1 To 0 Step -1
            DropRows(Db, New clsErrorHandler, mvarRows(i).Item1, mvarRows(i).Item2)
        Next
        Db.Close()
    End Sub

End Class

''' <summary>
''' The production tracking classes of LorraBex against their stored queries in queries_tracking:
''' each record is saved, loaded by its id into a new object and compared property by property,
''' changed in every property (some references back to -1, some texts back to their "no value"
''' marker) and compared again, found in its list where the class has one, and deleted.
''' </summary>
Public Class TrackingTests
    Implements IClassFixture(Of TrackingFixture)

    ''' <summary>
    ''' One fixture instance serves every test in this class. A test may read its rows and point
    ''' records at them, but must leave them in place.
    ''' </summary>
    Private ReadOnly F As TrackingFixture

    Public Sub New(ByVal Fixture As TrackingFixture)
        F = Fixture
    End Sub

    ''' <summary>
    ''' Insert, reload and compare; then change, update, reload and compare again; optionally find
    ''' the row in the list; then delete and count the table directly. A single handler collects any
    ''' logged errors across all steps, and the final Assert.Empty requires that none were logged.
    ''' </summary>
    Private Sub RoundTrip(ByVal Record As Object, ByVal Table As String, ByVal Change As Action(Of Object),
                          Optional ByVal List As Func(Of DataTable) = Nothing)
        Dim lvarHandler As New clsErrorHandler
        Record.Save(F.Db, lvarHandler)
        ' A new record's Id becomes positive only once the insert has returned one.
        Assert.True(CInt(Record.Id) > 0, Record.GetType().Name & ": the insert gave no id")
        ' Tracked before any comparison, so a failing assertion still leaves the row to Dispose.
        F.Track(Table, Record.Id)
        AssertLoads(Record, lvarHandler)

        ' Change alters the same object, so the second Save goes to the same id as an update, not
        ' a new insert.
        Change(Record)
        Record.Save(F.Db, lvarHandler)
        AssertLoads(Record, lvarHandler)
        If List IsNot Nothing Then
            ' Late-bound Record.Nazwa, so a List is passed only for classes that have a Nazwa. The
            ' row must carry the changed name, not just the id.
            Assert.Contains(List().Rows.Cast(Of DataRow)(), Function(r) CInt(r("id")) = CInt(Record.Id) AndAlso r("nazwa") = Record.Nazwa)
        End If

        Record.Delete(F.Db, lvarHandler)
        ' The id is bound as a parameter, hence the ::integer cast. count(*) returns a bigint,
        ' read with CLng and compared with 0L.
        Assert.Equal(0L, CLng(Scalar(F.Db, New clsErrorHandler, "SELECT count(*) FROM " & Table & " WHERE id = ?::integer", Record.Id)))
        Assert.Empty(lvarHandler)
    End Sub

    ''' <summary>
    ''' The Id, database and handler constructor is found at run time by Activator. Every public
    ''' property is compared, the Id included.
    ''' </summary>
    Private Sub AssertLoads(ByVal Record As Object, ByVal Handler As clsErrorHandler)
        Dim lvarLoaded = Activator.CreateInstance(Record.GetType(), Record.Id, F.Db, Handler)
        For Each lvarProperty In Record.GetType().GetProperties()
            ' Describe keeps the value's type, so an Integer 5 loaded where the String "5" was
            ' saved fails the test.
            Assert.Equal(Describe(lvarProperty.Name, lvarProperty.GetValue(Record)), Describe(lvarProperty.Name, lvarProperty.GetValue(lvarLoaded)))
        Next
    End Sub

    ''' <summary>
    ''' For example, ("Ilosc", "150.5") gives "Ilosc=String 150.5", and a Nothing value gives
    ''' "Ilosc=Nothing".
    ''' </summary>
    Private Shared Function Describe(ByVal Name As String, ByVal Value As Object) As String
        Return Name & "=" & If(Value Is Nothing, "Nothing", Value.GetType().Name & " " & CStr(Value))
    End Function

    ''' <summary>
    ''' Each class listed needs a parameterless constructor, a Nazwa property and a Shared
    ''' PobierzWszystkieOpcje(database, handler) that returns a DataTable with id and nazwa columns.
    ''' </summary>
    <Theory>
    <InlineData(GetType(clsTrOpcje), "tracking.opcja")>
    <InlineData(GetType(clsTrOpcjePoprawy), "tracking.opcje_poprawy")>
    <InlineData(GetType(clsTrOpcjePozycjiSchematu), "tracking.opcja_pozycji_schematu")>
    <InlineData(GetType(clsTrZwickUstawienie), "tracking.zwick_ustawienie")>
    Public Sub OptionListRecordRoundTrip(ByVal RecordType As Type, ByVal Table As String)
        Dim lvarRecord = Activator.CreateInstance(RecordType)
        lvarRecord.Nazwa = Unique("opcja")
        ' The list method is Shared, so Invoke gets Nothing as its target; the late-bound result
        ' is used as the DataTable.
        RoundTrip(lvarRecord, Table, Sub(r) r.Nazwa = Unique("zmiana"),
                  Function() RecordType.GetMethod("PobierzWszystkieOpcje").Invoke(Nothing, {F.Db, New clsErrorHandler}))
    End Sub

    <Fact>
    Public Sub ZlecenieRoundTrip()
        ' DataZmiany is a text property, set to a timestamp string on insert.
        RoundTrip(New clsTrZlecenie With {.OemId = F.OemZlecenie(0), .Numer = Unique("TZ"), .Termin = #5/6/2024 7:08:09 AM#,
                                          .KlientID = F.Klient(0), .Uwagi = Unique("uwagi"), .DataZamowienia = #4/3/2024#,
                                          .StatusId = F.Status(0), .DataZmiany = "2024-05-07 10:11:12"},
                  "tracking.zlecenie", Sub(r)
                                           ' After the change, the loaded record must give back -1
                                           ' for KlientID and the text "null" for DataZmiany, each
                                           ' with the same type that was set.
                                           r.OemId = F.OemZlecenie(1) : r.Numer = Unique("TZ") : r.Termin = #6/7/2024#
                                           r.KlientID = -1 : r.Uwagi = Unique("zmiana") : r.DataZamowienia = #4/4/2024 8:00:00 AM#
                                           r.StatusId = F.Status(1) : r.DataZmiany = "null"
                                       End Sub)
    End Sub

    <Fact>
    Public Sub PozycjeZleceniaRoundTrip()
        ' The dimension and tolerances are texts with a decimal comma, while other tests use a
        ' point. The loaded object must return the same text, character for character.
        RoundTrip(New clsTrPozycjeZlecenia With {.OemId = F.OemPozycja(0), .ZlecenieId = F.Zlecenie(0), .GatunekId = F.Gatunek(0),
                                                 .Wymiar = "1,20", .Swiadectwo = True, .TolDolna = "-0,02", .TolGorna = "0,03",
                                                 .Wydluzenie = "12", .WytrzymaloscMin = "500", .Ilosc = "100",
                                                 .JednostkaMiaryId = F.Jednostka(0), .Uwagi = Unique("pz"), .WytrzymaloscMax = "600",
                                                 .PakowaniaId = F.Pakowanie(0), .PowierzonyMaterial = True, .MagazynId = F.Magazyn(0),
                                                 .StatusId = F.Status(0), .DataZmiany = "2024-05-07 10:11:12"},
                  "tracking.pozycje_zlecenia", Sub(r)
                                                   r.OemId = F.OemPozycja(1) : r.ZlecenieId = F.Zlecenie(1) : r.GatunekId = F.Gatunek(1)
                                                   r.Wymiar = "1,25" : r.Swiadectwo = False : r.TolDolna = "-0,01" : r.TolGorna = "0,04"
                                                   r.Wydluzenie = "13" : r.WytrzymaloscMin = "510" : r.Ilosc = "110"
                                                   r.JednostkaMiaryId = F.Jednostka(1) : r.Uwagi = Unique("zmiana")
                                                   r.WytrzymaloscMax = "610" : r.PakowaniaId = F.Pakowanie(1) : r.PowierzonyMaterial = False
                                                   r.MagazynId = -1 : r.StatusId = F.Status(1) : r.DataZmiany = "null"
                                               End Sub)
    End Sub

    <Fact>
    Public Sub SchematRoundTrip()
        RoundTrip(New clsTrSchemat With {.PozycjeZlecenieId = F.PozycjaZlecenia(0), .PracownikId = F.Pracownik(0),
                                         .DataUtworzenia = #5/6/2024 7:08:09 AM#, .Uwagi = Unique("s"), .Ilosc = "150.5",
                                         .PracownikZmianyId = F.Pracownik(1), .DataZmiany = "2024-05-07 10:11:12"},
                  "tracking.schemat", Sub(r)
                                          r.PozycjeZlecenieId = F.PozycjaZlecenia(1) : r.PracownikId = F.Pracownik(1)
                                          ' Ilosc goes from "150.5" to "", and DataZmiany from one
                                          ' timestamp string to another. Both must come back
                                          ' exactly as set.
                                          r.DataUtworzenia = #5/8/2024# : r.Uwagi = Unique("zmiana") : r.Ilosc = ""
                                          r.PracownikZmianyId = -1 : r.DataZmiany = "2024-05-09 01:02:03"
                                      End Sub)
    End Sub

    <Fact>
    Public Sub PozycjeSchematuRoundTrip()
        ' Starts on the second scheme and moves to the first. The Delete at the end of RoundTrip
        ' takes it away again, leaving the first scheme with only the fixture's two positions for
        ' the print test.
        RoundTrip(New clsTrPozycjeSchematu With {.SchematId = F.Schemat(1), .WymiarWejsciowy = "3.2", .WymiarKoncowy = "2.5",
                                                 .PracownikId = F.Pracownik(0), .PakowanieId = F.Pakowanie(0), .Uwagi = Unique("ps"),
                                                 .GrupaMaszynyId = F.Grupa(0), .OpcjaPozycjiSchematuId = F.OpcjaPozycji(0),
                                                 .StatusId = F.Status(0)},
                  "tracking.pozycje_schematu", Sub(r)
                                                   r.SchematId = F.Schemat(0) : r.WymiarWejsciowy = "3.1" : r.WymiarKoncowy = "2.4"
                                                   ' PakowanieId is set to the text "null" rather than
                                                   ' -1 here.
                                                   r.PracownikId = F.Pracownik(1) : r.PakowanieId = "null" : r.Uwagi = Unique("zmiana")
                                                   r.GrupaMaszynyId = F.Grupa(1) : r.OpcjaPozycjiSchematuId = F.OpcjaPozycji(1)
                                                   r.StatusId = -1
                                               End Sub)
    End Sub

    <Fact>
    Public Sub MaszynaPozycjiSchematuRoundTrip()
        ' Uses the second scheme position, which has no machine link in the fixture.
        RoundTrip(New clsTrMaszynaPozycjiSchematu With {.PozycjeSchematuProdukcjiId = F.PozycjaSchematu(1), .MaszynaId = F.Maszyna(0),
                                                        .Szereg = True},
                  "tracking.maszyna_pozycji_schematu", Sub(r)
                                                           r.PozycjeSchematuProdukcjiId = -1 : r.MaszynaId = F.Maszyna(1) : r.Szereg = False
                                                       End Sub)
    End Sub

    <Fact>
    Public Sub MaterialProdukcyjnyRoundTrip()
        RoundTrip(New clsTrMaterialProdukcyjny With {.SchematId = F.Schemat(0), .WymiarMin = "5.5", .WymiarMax = "5.6", .Ilosc = "1000",
                                                     .PracownikId = F.Pracownik(0), .PakowanieId = F.Pakowanie(0), .MaterialId = F.Material(0),
                                                     .DataUtworzenia = #5/6/2024 7:08:09 AM#, .Wytrzymalosc = "450"},
                  "tracking.material_produkcyjny", Sub(r)
                                                       r.SchematId = F.Schemat(1) : r.WymiarMin = "5.4" : r.WymiarMax = "5.7"
                                                       ' Ilosc is set to the text "-1", while PakowanieId
                                                       ' gets the number -1.
                                                       r.Ilosc = "-1" : r.PracownikId = F.Pracownik(1) : r.PakowanieId = -1
                                                       r.MaterialId = F.Material(1) : r.DataUtworzenia = #5/8/2024# : r.Wytrzymalosc = "455.5"
                                                   End Sub)
    End Sub

    <Fact>
    Public Sub DrutRoundTrip()
        RoundTrip(New clsTrDrut With {.DataUtworzenia = #5/6/2024 7:08:09 AM#, .PozycjeSchematuProdukcjiId = F.PozycjaSchematu(0),
                                      .PracownikId = F.Pracownik(0), .MaszynaId = F.Maszyna(0), .PakowanieId = F.Pakowanie(0),
                                      .WymiarMin = "1.98", .WymiarMax = "2.02", .Uwagi = Unique("d"), .OpcjaId = F.Opcja(0),
                                      .ParametrMaszyny = "7.5"},
                  "tracking.drut", Sub(r)
                                       r.DataUtworzenia = #5/8/2024# : r.PozycjeSchematuProdukcjiId = F.PozycjaSchematu(1)
                                       r.PracownikId = F.Pracownik(1) : r.MaszynaId = F.Maszyna(1) : r.PakowanieId = F.Pakowanie(1)
                                       ' WymiarMax is set to the empty text and OpcjaId to -1.
                                       r.WymiarMin = "1.97" : r.WymiarMax = "" : r.Uwagi = Unique("zmiana") : r.OpcjaId = -1
                                       r.ParametrMaszyny = "7.6"
                                   End Sub)
    End Sub

    <Fact>
    Public Sub RodzicRoundTrip()
        ' Links the fixture's two wires to each other as wire and parent.
        RoundTrip(New clsTrRodzic With {.DrutId = F.Drut(0), .DrutRodzicId = F.Drut(1), .WyznMaterialProdukcyjny = True, .Waga = "12.5"},
                  "tracking.rodzic", Sub(r)
                                         r.DrutId = F.Drut(1) : r.DrutRodzicId = -1 : r.WyznMaterialProdukcyjny = False : r.Waga = ""
                                     End Sub)
    End Sub

    <Fact>
    Public Sub KontrolaRoundTrip()
        ' KtoZatwierdzilPracownikId starts as a fixture worker id and is changed to the empty
        ' text.
        RoundTrip(New clsTrKontrola With {.DrutId = F.Drut(0), .WymiarMin = "1.99", .WymiarMax = "2.01", .Ilosc = "25",
                                          .PracownikId = F.Pracownik(0), .PakowanieId = F.Pakowanie(0), .OpcjaId = F.Opcja(0),
                                          .DataUtworzenia = #5/6/2024 7:08:09 AM#, .Uwagi = Unique("k"),
                                          .ZwickUstawienieId = F.Zwick(0), .ZwickPomiar = "1", .ZwickSila = "1500.5",
                                          .ZwickProcentWydluzenia = "12.5", .ZwickWytrzymalosc = "480",
                                          .KtoZatwierdzilPracownikId = F.Pracownik(1)},
                  "tracking.kontrola", Sub(r)
                                           r.DrutId = F.Drut(1) : r.WymiarMin = "1.98" : r.WymiarMax = "2.02" : r.Ilosc = "26"
                                           r.PracownikId = F.Pracownik(1) : r.PakowanieId = F.Pakowanie(1) : r.OpcjaId = F.Opcja(1)
                                           r.DataUtworzenia = #5/8/2024# : r.Uwagi = Unique("zmiana") : r.ZwickUstawienieId = F.Zwick(1)
                                           r.ZwickPomiar = "2" : r.ZwickSila = "" : r.ZwickProcentWydluzenia = "12.6"
                                           r.ZwickWytrzymalosc = "481" : r.KtoZatwierdzilPracownikId = ""
                                       End Sub)
    End Sub

    <Fact>
    Public Sub PrintKeyStagesSchemeAndIsRemoved()
        Dim lvarHandler As New clsErrorHandler
        ' Each call for the same scheme gives a new non-empty key and fills the print table under
        ' that key. An id with no scheme, the negated one below, gives the empty key.
        Dim lvarKey = clsTrWydrukSchematu.PobierzKlucz(F.Db, lvarHandler, F.Schemat(0))
        Dim lvarOther = clsTrWydrukSchematu.PobierzKlucz(F.Db, lvarHandler, F.Schemat(0))
        Assert.NotEqual(String.Empty, lvarKey)
        Assert.NotEqual(lvarKey, lvarOther)
        Assert.Equal(String.Empty, clsTrWydrukSchematu.PobierzKlucz(F.Db, lvarHandler, -F.Schemat(0)))

        Dim lvarRows As New DataTable
        ' The columns are selected in the order of the expected arrays below; ORDER BY id puts the
        ' first scheme position's row first.
        Dim lvarRunner As New clsSqlRunner(F.Db, "SELECT klient, gatunek_materialu, wymiar, id_pozycji_zlecenia, id_schematu_produkcji, " &
                                           "ilosc_schematu_produkcji, id_pozycji_schematu, wymiar_wejsciowy, maszyna, pracownik " &
                                           "FROM tracking.tmp_wydruku_schematu WHERE klucz = ? ORDER BY id", lvarHandler)
        lvarRunner.AddParameter("p_klucz", lvarKey)
        lvarRows.Load(lvarRunner.ExecuteQuery())
        ' First row: the client's short name, the grade name, the dimension text, the line and
        ' scheme ids, the quantity as 150.0, the position id, the input dimension 3.2, the machine
        ' names joined by ", " and the worker as first name and surname.
        Assert.Equal({"K-" & F.U, "Gat-" & F.U, "2,0", F.PozycjaZlecenia(0), F.Schemat(0), 150.0, F.PozycjaSchematu(0), 3.2,
                      "M1-" & F.U & ", M2-" & F.U, "Jan Kowalski-" & F.U}, lvarRows.Rows(0).ItemArray)
        ' Only columns six onward of the second row are checked: the second position, its input
        ' dimension 2.5, DBNull for the missing machine and an empty worker.
        Assert.Equal({F.PozycjaSchematu(1), 2.5, DBNull.Value, ""}, lvarRows.Rows(1).ItemArray.Skip(6))
        ' One row per scheme position, so two for the first scheme.
        Assert.Equal(2, lvarRows.Rows.Count)

        ' Counts the print rows under one key; count(*) is a bigint, read as Long.
        Dim lvarCount = Function(k As String) CLng(Scalar(F.Db, New clsErrorHandler, "SELECT count(*) FROM tracking.tmp_wydruku_schematu WHERE klucz = ?", k))
        ' Removing one key leaves the other key's two rows untouched.
        clsTrWydrukSchematu.UsunKlucz(F.Db, lvarHandler, lvarKey)
        Assert.Equal(0L, lvarCount(lvarKey))
        Assert.Equal(2L, lvarCount(lvarOther))
        clsTrWydrukSchematu.UsunKlucz(F.Db, lvarHandler, lvarOther)
        Assert.Equal(0L, lvarCount(lvarOther))
        Assert.Empty(lvarHandler)
    End Sub

    ''' <summary>
    ''' A load and a save that the database refuses (an id that is no number, a change date that is
    ''' no date): the caller gets a clsError with the read or save message, the handler the
    ''' database's own message.
    ''' </summary>
    <Fact>
    Public Sub FailedLoadAndSaveReachCallerAsClsError()
        Dim lvarHandler As New clsErrorHandler
        ' The id "brak" goes to the loading constructor as text; the database refuses it as an
        ' integer. The caller gets a clsError with the read message, and the handler holds exactly
        ' one error carrying the database's text.
        Dim lvarError = Assert.Throws(Of clsError)(Function() New clsTrRodzic("brak", F.Db, lvarHandler))
        Assert.Equal(clsApplicationConst.conCantReadRecord, lvarError.Message)
        Assert.Contains("invalid input syntax for type integer", Assert.Single(lvarHandler).Message)

        ' Cleared so that Assert.Single below sees only the save error.
        lvarHandler.Clear()
        ' Only the notes and the invalid change date are set before saving.
        Dim lvarSchemat As New clsTrSchemat With {.Uwagi = Unique("blad"), .DataZmiany = "nie data"}
        lvarError = Assert.Throws(Of clsError)(Sub() lvarSchemat.Save(F.Db, lvarHandler))
        Assert.Equal(clsApplicationConst.conCantSaveRecord, lvarError.Message)
        Assert.Contains("invalid input syntax for type timestamp", Assert.Single(lvarHandler).Message)
        ' After the refused insert the record keeps the Id -1 it had before the save.
        Assert.Equal(-1, lvarSchemat.Id)
    End Sub

End Class
