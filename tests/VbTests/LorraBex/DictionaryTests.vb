Imports BasicClasses
Imports LorraBex

''' <summary>
''' The dictionary, staff and permission classes of LorraBex against their stored queries in
''' queries_oem: each record is saved, loaded by its id, changed, listed and deleted through its
''' own class. Values are unique, so the tests share the database with others.
''' </summary>
Public Class DictionaryTests

    ''' <summary>
    ''' Each row gives a record class, the text field to change and the Shared list function of that
    ''' class. The function is found by name and called through reflection with the connection and
    ''' handler, and its result is cast to DataTable. Several classes share the name
    ''' PobierzWszystkieOpcje, each resolved on its own type. Nothing means no list function is
    ''' used, and the rows of oem.pierwiastek are read through Rows instead.
    ''' </summary>
    <Theory>
    <InlineData(GetType(clsFunkcja), "Nazwa", "PobierzWszystkieFunkcje")>
    <InlineData(GetType(clsFirmaKurierska), "Nazwa", "PobierzWszystkieFirmy")>
    <InlineData(GetType(clsGrupaMaszyny), "Nazwa", "PobierzWszystkieOpcje")>
    <InlineData(GetType(clsJednostkaMiary), "Jednostka", "PobierzWszystkieJednostki")>
    <InlineData(GetType(clsMagazyn), "Nazwa", "PobierzWszystkieOpcje")>
    <InlineData(GetType(clsSposobWysylkiOferty), "Nazwa", "PobierzWszystkieOpcje")>
    <InlineData(GetType(clsSposobZamowienia), "Nazwa", "PobierzWszystkieOpcje")>
    <InlineData(GetType(clsStatus), "Nazwa", "PobierzWszystkieOpcje")>
    <InlineData(GetType(clsStatusOferty), "Nazwa", "PobierzWszystkieOpcje")>
    <InlineData(GetType(clsStatusWysylki), "Nazwa", "PobierzWszystkieOpcje")>
    <InlineData(GetType(clsStop), "Nazwa", "PobierzWszystkieOpcje")>
    <InlineData(GetType(clsWaluta), "Nazwa", "PobierzWszystkieOpcje")>
    <InlineData(GetType(clsPierwiastek), "Nazwa", Nothing)>
    Public Sub NamedRecordSavesLoadsListsAndDeletes(ByVal RecordType As Type, ByVal Field As String, ByVal ListName As String)
        Dim lvarDb = TestDb.Open()
        Dim lvarHandler As New clsErrorHandler
        ' Rows and the lambda must fit one variable, so Rows yields the same kind of callable list
        ' that the lambda is; Invoke gets Nothing as its target because the list functions are
        ' Shared.
        Dim lvarList = If(ListName Is Nothing, Rows(lvarDb, lvarHandler, "oem.pierwiastek"),
                          Function() CType(RecordType.GetMethod(ListName).Invoke(Nothing, New Object() {lvarDb, lvarHandler}), DataTable))
        ' The first field and value are the change made after the first save; the pair after them
        ' sets that same field beforehand. Both values go through Unique, so they differ from each
        ' other and from other runs. Activator.CreateInstance needs a parameterless constructor on
        ' each class.
        RoundTrip(lvarDb, lvarHandler, Activator.CreateInstance(RecordType), {lvarList}, Field, Unique("zmieniona"), Field, Unique(RecordType.Name))
        lvarDb.Close()
        ' With the connection closed, the list function returns Nothing.
        If ListName IsNot Nothing Then Assert.Null(lvarList())
        Assert.Empty(lvarHandler)
    End Sub

    <Fact>
    Public Sub EmailSavesLoadsListsByClientAndDeletes()
        Dim lvarDb = TestDb.Open()
        Dim lvarHandler As New clsErrorHandler
        ' A bare client row to own the e-mail address; it is dropped only after RoundTrip has
        ' deleted the address.
        Dim lvarKlient = NewRow(lvarDb, lvarHandler, "oem.klient")
        ' E-mail addresses are listed per client, so the list lambda takes the new client's id.
        RoundTrip(lvarDb, lvarHandler, New clsEmail, {Function() clsEmail.PobierzWszystkieEmail(lvarDb, lvarKlient, lvarHandler)},
                  "Email", Unique("nowy") & "@example.com", "KlientId", lvarKlient, "Email", Unique("adres") & "@example.com")
        DropRows(lvarDb, lvarHandler, "oem.klient", lvarKlient)
        Assert.Empty(lvarHandler)
        lvarDb.Close()
    End Sub

    <Fact>
    Public Sub GatunekWithAndWithoutStop()
        Dim lvarDb = TestDb.Open()
        Dim lvarHandler As New clsErrorHandler
        ' The saved stop gives the grade a real id to refer to, set by the last pair.
        Dim lvarStop = Saved(lvarDb, lvarHandler, New clsStop With {.Nazwa = Unique("stop")})
        ' The change sets StopId to the text "null", which is stored as NULL and loads as "null" again.
        RoundTrip(lvarDb, lvarHandler, New clsGatunek, {Function() clsGatunek.PobierzWszystkieGatunki(lvarDb, lvarHandler)},
                  "StopId", "null", "Nazwa", Unique("gatunek"), "NazwaAng", Unique("grade"), "NazwaNiem", Unique("Sorte"),
                  "NormaWykonania", Unique("PN-EN"), "StopId", lvarStop.Id)
        ' Removed only after RoundTrip has deleted the grade that pointed to it.
        lvarStop.Delete(lvarDb, lvarHandler)
        Assert.Empty(lvarHandler)
        lvarDb.Close()
    End Sub

    <Fact>
    Public Sub MaterialSavesLoadsListsAndDeletes()
        Dim lvarDb = TestDb.Open()
        Dim lvarHandler As New clsErrorHandler
        Dim lvarGatunek = Saved(lvarDb, lvarHandler, New clsGatunek With {.Nazwa = Unique("gatunek")})
        Dim lvarWaluta = Saved(lvarDb, lvarHandler, New clsWaluta With {.Nazwa = Unique("waluta")})
        ' Numbers go in as text with a decimal point here, unlike the pl-PL culture test.
        ' DostawcaId is the text "null" for no supplier, and DataUtworzenia is a Date three days
        ' before today. The first pair changes Cena from "3.75" to "4.5".
        RoundTrip(lvarDb, lvarHandler, New clsMaterial, {Function() clsMaterial.PobierzWszystkieGatunki(lvarDb, lvarHandler)},
                  "Cena", "4.5", "GatunkeId", lvarGatunek.Id, "DostawcaId", "null", "DataUtworzenia", Today.AddDays(-3),
                  "Wymiar", "1.25", "Wytop", Unique("wytop"), "Wytrzymalosc", "520.5", "Wydluzenie", "12.5",
                  "Ilosc", "100", "Cena", "3.75", "WalutaId", lvarWaluta.Id)
        ' The currency and grade go only after the material that referred to them has been
        ' deleted.
        DeleteAll(lvarDb, lvarHandler, lvarWaluta, lvarGatunek)
        Assert.Empty(lvarHandler)
        lvarDb.Close()
    End Sub

    <Fact>
    Public Sub MaszynaOfGroupSavesLoadsListsAndDeletes()
        Dim lvarDb = TestDb.Open()
        Dim lvarHandler As New clsErrorHandler
        Dim lvarGrupa = Saved(lvarDb, lvarHandler, New clsGrupaMaszyny With {.Nazwa = Unique("grupa")})
        ' IloscKamieni and Numer are Integers, and GrupaMaszynyId takes the group's Id through
        ' CInt. The first pair changes the stone count from 7 to 9.
        RoundTrip(lvarDb, lvarHandler, New clsMaszyna, {Function() clsMaszyna.PobierzWszystkieMaszyny(lvarDb, lvarHandler)},
                  "IloscKamieni", 9, "Numer", 4711, "Nazwa", Unique("maszyna"), "Opis", Unique("opis"),
                  "Wydluzenie_1", "1.5", "Wydluzenie_2", "2.25", "GrupaMaszynyId", CInt(lvarGrupa.Id), "IloscKamieni", 7)
        lvarGrupa.Delete(lvarDb, lvarHandler)
        Assert.Empty(lvarHandler)
        lvarDb.Close()
    End Sub

    <Fact>
    Public Sub PakowanieSavesLoadsListsAndDeletes()
        Dim lvarDb = TestDb.Open()
        Dim lvarHandler As New clsErrorHandler
        ' The change moves Waga from "25" to "30.5".
        RoundTrip(lvarDb, lvarHandler, New clsPakowanie, {Function() clsPakowanie.PobierzWszystkieOpcje(lvarDb, lvarHandler)},
                  "Waga", "30.5", "Nazwa", Unique("paleta"), "Cena", "12.5", "Waga", "25")
        Assert.Empty(lvarHandler)
        lvarDb.Close()
    End Sub

    <Fact>
    Public Sub SkladAndSkladChemicznySaveLoadAndDelete()
        Dim lvarDb = TestDb.Open()
        Dim lvarHandler As New clsErrorHandler
        Dim lvarStop = Saved(lvarDb, lvarHandler, New clsStop With {.Nazwa = Unique("stop")})
        Dim lvarPierwiastek = Saved(lvarDb, lvarHandler, New clsPierwiastek With {.Nazwa = Unique("Cr")})
        Dim lvarGatunek = Saved(lvarDb, lvarHandler, New clsGatunek With {.Nazwa = Unique("gatunek")})
        Dim lvarMaterial = Saved(lvarDb, lvarHandler, New clsMaterial With {.GatunkeId = lvarGatunek.Id, .Wytop = Unique("wytop")})
        ' A -1 id is stored as NULL and loads as -1 again.
        RoundTrip(lvarDb, lvarHandler, New clsSklad, {Rows(lvarDb, lvarHandler, "oem.sklad")},
                  "StopId", -1, "StopId", CInt(lvarStop.Id), "PierwiastekId", lvarPierwiastek.Id)
        ' A second composition is saved because RoundTrip has already deleted the first; this one
        ' is the parent of the chemical composition below.
        Dim lvarSklad = Saved(lvarDb, lvarHandler, New clsSklad With {.StopId = lvarStop.Id, .PierwiastekId = lvarPierwiastek.Id})
        ' The change moves Wartosc from "0.12" to "0.35".
        RoundTrip(lvarDb, lvarHandler, New clsSkladChemiczny, {Rows(lvarDb, lvarHandler, "oem.sklad_chemiczny")},
                  "Wartosc", "0.35", "Wartosc", "0.12", "SkladId", lvarSklad.Id, "MaterialId", lvarMaterial.Id)
        ' The most dependent record goes first: the composition and material, then the grade,
        ' element and stop they point to.
        DeleteAll(lvarDb, lvarHandler, lvarSklad, lvarMaterial, lvarGatunek, lvarPierwiastek, lvarStop)
        Assert.Empty(lvarHandler)
        lvarDb.Close()
    End Sub

    <Fact>
    Public Sub UwagiOfertySavesLoadsAndDeletes()
        Dim lvarDb = TestDb.Open()
        Dim lvarHandler As New clsErrorHandler
        Dim lvarOferta = NewRow(lvarDb, lvarHandler, "oem.oferta")
        RoundTrip(lvarDb, lvarHandler, New clsUwagiOferty, {Rows(lvarDb, lvarHandler, "oem.uwagi_oferty")},
                  "Informacje", Unique("zmiana"), "OfertaId", lvarOferta, "Informacje", Unique("uwaga"))
        DropRows(lvarDb, lvarHandler, "oem.oferta", lvarOferta)
        Assert.Empty(lvarHandler)
        lvarDb.Close()
    End Sub

    <Fact>
    Public Sub WlasciwosciMechaniczneSaveLoadAndDelete()
        Dim lvarDb = TestDb.Open()
        Dim lvarHandler As New clsErrorHandler
        Dim lvarSwiadectwo = NewRow(lvarDb, lvarHandler, "oem.swiadectwo")
        Dim lvarDrut = NewRow(lvarDb, lvarHandler, "tracking.drut")
        ' Procent changes from "12.5" to "14".
        RoundTrip(lvarDb, lvarHandler, New clsWlasciwosciMechaniczne, {Rows(lvarDb, lvarHandler, "oem.wlasciwosci_mechaniczne")},
                  "Procent", "14", "SwiadectwoId", lvarSwiadectwo, "DrutId", lvarDrut, "Sila", "450.5",
                  "Wytrzymalosc", "1210", "Procent", "12.5")
        ' DropRows takes table and id pairs: the wire row goes before the certificate row.
        DropRows(lvarDb, lvarHandler, "tracking.drut", lvarDrut, "oem.swiadectwo", lvarSwiadectwo)
        Assert.Empty(lvarHandler)
        lvarDb.Close()
    End Sub

    <Fact>
    Public Sub PracownikAndUprawnieniaSaveLoadListAndDelete()
        Dim lvarDb = TestDb.Open()
        Dim lvarHandler As New clsErrorHandler
        ' Numer is random text between 10000 and 99998, since Random.Next leaves out its upper
        ' bound. Aktywny changes from True to False.
        RoundTrip(lvarDb, lvarHandler, New clsPracownik, {Function() clsPracownik.PobierzWszystkichPracownikow(lvarDb, lvarHandler)},
                  "Aktywny", False, "Numer", CStr(New Random().Next(10000, 99999)), "Imie", Unique("Jan"),
                  "Nazwisko", Unique("Kowalski"), "Login", Unique("jkowalski"), "Haslo", Unique("haslo"), "Aktywny", True)

        Dim lvarPracownik = Saved(lvarDb, lvarHandler, New clsPracownik With {.Nazwisko = Unique("Nowak")})
        Dim lvarFunkcja = Saved(lvarDb, lvarHandler, New clsFunkcja With {.Nazwa = Unique("funkcja")})
        ' Permissions are listed per employee, so the lambda holds the employee's id; it is kept
        ' in a variable so it can be called again after Close.
        Dim lvarUprawnienia As Func(Of DataTable) = Function() clsPracownik.PobierzWszystkieUpawnienia(lvarDb, lvarHandler, CInt(lvarPracownik.Id))
        RoundTrip(lvarDb, lvarHandler, New clsUprawnienia, {lvarUprawnienia}, "WyznOdczytu", False,
                  "PracownikId", CInt(lvarPracownik.Id), "FunkcjaId", lvarFunkcja.Id, "WyznModyfikacji", True, "WyznOdczytu", True)
        ' The function and the employee go once RoundTrip has deleted the permission that linked
        ' them.
        DeleteAll(lvarDb, lvarHandler, lvarFunkcja, lvarPracownik)
        lvarDb.Close()
        ' With the connection closed, both list functions return Nothing.
        Assert.Null(lvarUprawnienia())
        Assert.Null(clsPracownik.PobierzWszystkichPracownikow(lvarDb, lvarHandler))
        Assert.Empty(lvarHandler)
    End Sub

    <Fact>
    Public Sub IdStaysMinusOneWhenTheInsertReturnsNoRow()
        Dim lvarDb = TestDb.Open()
        Dim lvarHandler As New clsErrorHandler
        ' Inside a transaction that is rolled back, so no other connection sees the changed query.
        Call New clsSqlRunner(lvarDb, "BEGIN", lvarHandler).ExecuteQuery().Close()
        Try
            ' Stored query 2 becomes an insert whose WHERE false adds no row, so RETURNING yields
            ' nothing; the test relies on clsFunkcja.Save running that query.
            Dim lvarChange As New clsSqlRunner(lvarDb, "UPDATE queries_oem.cls_funkcja SET query = ? WHERE id = 2", lvarHandler)
            lvarChange.AddParameter("p_query", "INSERT INTO oem.funkcja (nazwa) SELECT ? WHERE false RETURNING id")
            lvarChange.ExecuteQuery().Close()
            Dim lvarFunkcja As New clsFunkcja With {.Nazwa = Unique("funkcja")}
            lvarFunkcja.Save(lvarDb, lvarHandler)
            Assert.Equal(-1, lvarFunkcja.Id)
        Finally
            ' Runs before Close, even when an assertion fails, so the stored query 2 returns to
            ' its old text.
            Call New clsSqlRunner(lvarDb, "ROLLBACK", lvarHandler).ExecuteQuery().Close()
            lvarDb.Close()
        End Try
        Assert.Empty(lvarHandler)
    End Sub

End Class
