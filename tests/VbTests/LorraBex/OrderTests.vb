Imports BasicClasses
Imports LorraBex

''' <summary>
''' The client, offer, order, shipment, certificate, numbering and print classes of LorraBex against
''' their stored queries in queries_oem: each record is saved, loaded by its id into a new object,
''' changed, listed and deleted through its own class. Values are unique, so the tests share the
''' database with others; every test removes the rows it made.
''' </summary>
Public Class OrderTests

    ''' <summary>
    ''' A fixed date with a time of day, 14 March 2026 at 10:20:30, so dates saved and compared are
    ''' the same on every run. Later dates come from AddDays, e.g. AddDays(30) gives 13 April 2026
    ''' at 10:20:30.
    ''' </summary>
    Private Shared ReadOnly Dzien As New Date(2026, 3, 14, 10, 20, 30)

    <Fact>
    Public Sub KlientSavesLoadsListsAndDeletesAndListsItsAddresses()
        Dim lvarDb = TestDb.Open()
        Dim lvarHandler As New clsErrorHandler
        Dim lvarKlient As New clsKlient
        ' The first pair changes Uwagi; the client object passed in is replaced by a new one after
        ' the round trip.
        RoundTrip(lvarDb, lvarHandler, lvarKlient, {Function() clsKlient.PobierzWszystkichKlientow(lvarDb, lvarHandler)},
                  "Uwagi", Unique("zmienione"), "NazwaPelna", Unique("Huta"), "NazwaSkrocona", Unique("huta"),
                  "Ulica", "Hutnicza", "Numer", "7a", "KodPocztowy", "40-001", "Miejscowosc", "Katowice", "Kraj", "PL",
                  "Telefon", "+48 32 100", "Email", "biuro@example.com", "Nip", "634-00-00-000", "Etykieta", "E1",
                  "Wysylka", "kurier", "TerminPlatnosci", "30 dni", "Uwagi", Unique("uwagi"))

        lvarKlient = Saved(lvarDb, lvarHandler, New clsKlient With {.NazwaSkrocona = Unique("klient")})
        ' A client without addresses gets Nothing from the address list, not an empty table.
        Assert.Null(clsKlient.PobierzWszystkieAdresy(lvarDb, lvarHandler, lvarKlient.Id))
        ' The address row is made with plain SQL; ?::integer casts the id parameter for the
        ' column.
        Dim lvarAdres = CInt(Scalar(lvarDb, lvarHandler, "INSERT INTO oem.adres_wysylki (klient_id) VALUES (?::integer) RETURNING id", lvarKlient.Id))
        Assert.True(Contains(clsKlient.PobierzWszystkieAdresy(lvarDb, lvarHandler, lvarKlient.Id), lvarAdres))
        ' The address goes before the client it points to.
        DropRows(lvarDb, lvarHandler, "oem.adres_wysylki", lvarAdres)
        lvarKlient.Delete(lvarDb, lvarHandler)
        Assert.Empty(lvarHandler)
        lvarDb.Close()
    End Sub

    <Fact>
    Public Sub OfertaWithPositionsEmailsConfirmationsAndDispatches()
        Dim lvarDb = TestDb.Open()
        Dim lvarHandler As New clsErrorHandler
        Dim lvarKlient = Saved(lvarDb, lvarHandler, New clsKlient With {.NazwaSkrocona = Unique("klient")})
        Dim lvarPracownik = NewRow(lvarDb, lvarHandler, "oem.pracownik")
        Dim lvarZlecenie = NewRow(lvarDb, lvarHandler, "oem.zlecenie")
        ' The -1 ids are stored as NULL and load as -1 again.
        RoundTrip(lvarDb, lvarHandler, New clsOferta, {Rows(lvarDb, lvarHandler, "oem.oferta")},
                  "CzasRealizacji", "3 tygodnie", "Numer", clsNumerOferty.PobierzNumerOferty(lvarDb, lvarHandler),
                  "DataOferty", Dzien, "DataWaznosci", Dzien.AddDays(30), "PracownikId", lvarPracownik,
                  "KlientId", lvarKlient.Id, "StatusOfertyId", -1, "PotwierdzenieId", 77, "SposobWysylkiOfertyId", -1,
                  "Uwagi", Unique("uwagi"), "EmailId", -1, "OpisZakonczenia", "wygrana", "ZlecenieId", lvarZlecenie,
                  "CzasRealizacji", "2 tygodnie")

        ' A second offer stays alive for the positions, e-mails, confirmations and dispatches
        ' below, since RoundTrip has deleted the first.
        Dim lvarOferta = Saved(lvarDb, lvarHandler, New clsOferta With {.KlientId = lvarKlient.Id, .DataOferty = Dzien})
        Dim lvarGatunek = Saved(lvarDb, lvarHandler, New clsGatunek With {.Nazwa = Unique("gatunek")})
        Dim lvarWaluta = Saved(lvarDb, lvarHandler, New clsWaluta With {.Nazwa = Unique("waluta")})
        ' Two lists are checked: the offer's schemes from clsPozycjeOferty and its positions from
        ' clsOferta. Cena changes from "12.5" to "13.25", and Rabat is an Integer 5.
        RoundTrip(lvarDb, lvarHandler, New clsPozycjeOferty,
                  {Function() clsPozycjeOferty.PobierzWszystkieSchematy(lvarDb, lvarHandler, lvarOferta.ID),
                   Function() clsOferta.PobierzWszystkiePozycje(lvarDb, lvarHandler, lvarOferta.ID)},
                  "Cena", "13.25", "OfertaId", lvarOferta.ID, "NumerPozycji", "2", "GatunekId", lvarGatunek.Id,
                  "Wymiar", "1.2", "TolDolna", "-0.02", "TolGorna", "0.03", "Wydluzenie", "12", "WytrzymaloscMin", "400",
                  "Ilosc", "500", "JednostkaMiaryId", -1, "Uwagi", Unique("uwagi"), "Cena", "12.5", "Rabat", 5,
                  "WytrzymaloscMax", "520", "PakowaniaId", -1, "CenaOpakowania", True, "WalutaId", lvarWaluta.Id,
                  "PowierzonyMaterial", True, "MagazynId", -1, "Swiadectwo", True)

        ' A position left without a currency is stored without one and loads as such.
        Dim lvarPozycja = Saved(lvarDb, lvarHandler, New clsPozycjeOferty With {.OfertaId = lvarOferta.ID})
        ' The reloaded position must hold the same WalutaId as the saved object had, whatever
        ' value an unset currency takes.
        AssertLoads(lvarDb, lvarHandler, GetType(clsPozycjeOferty), lvarPozycja.Id, {"WalutaId", lvarPozycja.WalutaId})

        Dim lvarEmail = Saved(lvarDb, lvarHandler, New clsEmail With {.KlientId = lvarKlient.Id, .Email = Unique("a") & "@example.com"})
        ' Two addresses of the same client, so the change can move the offer's link from the first
        ' address to the second.
        Dim lvarEmail2 = Saved(lvarDb, lvarHandler, New clsEmail With {.KlientId = lvarKlient.Id, .Email = Unique("b") & "@example.com"})
        RoundTrip(lvarDb, lvarHandler, New clsOfertaAdresEmail,
                  {Function() clsOfertaAdresEmail.PobierzAdresEmail(lvarDb, lvarOferta.ID, lvarHandler)},
                  "EmailId", lvarEmail2.Id, "OfertaId", lvarOferta.ID, "EmailId", lvarEmail.Id)

        RoundTrip(lvarDb, lvarHandler, New clsPotwierdzenieOferty, {Rows(lvarDb, lvarHandler, "oem.potwierdzenie_oferty")},
                  "Informacje", Unique("zmiana"), "OfertaId", lvarOferta.ID, "PracownikId", lvarPracownik,
                  "Informacje", Unique("potwierdzenie"), "DataPotwierdzenia", Dzien)

        ' The dispatch date moves a day forward, from 14 to 15 March 2026 at 10:20:30; both the
        ' dispatch class and the offer class list it.
        RoundTrip(lvarDb, lvarHandler, New clsWysylkaOferty,
                  {Function() clsWysylkaOferty.PobierzWysylki(lvarDb, lvarOferta.ID, lvarHandler),
                   Function() clsOferta.PobierzWszystkieWysylki(lvarDb, lvarHandler, lvarOferta.ID)},
                  "DataWysylki", Dzien.AddDays(1), "OfertaId", lvarOferta.ID, "DataWysylki", Dzien, "PracownikID", lvarPracownik)

        ' Dependents go first: the position and e-mails, then the offer, and then the currency,
        ' grade and client it points to.
        DeleteAll(lvarDb, lvarHandler, lvarPozycja, lvarEmail2, lvarEmail, lvarOferta, lvarWaluta, lvarGatunek, lvarKlient)
        ' The order and employee rows go last, after the offers that referred to them.
        DropRows(lvarDb, lvarHandler, "oem.zlecenie", lvarZlecenie, "oem.pracownik", lvarPracownik)
        Assert.Empty(lvarHandler)
        lvarDb.Close()
    End Sub

    <Fact>
    Public Sub NumbersOfOffersAndOrdersDifferFromCallToCall()
        Dim lvarDb = TestDb.Open()
        Dim lvarHandler As New clsErrorHandler
        ' Each call takes a new number, so two calls in a row must return different non-empty
        ' texts.
        Dim lvarOferta = clsNumerOferty.PobierzNumerOferty(lvarDb, lvarHandler)
        Dim lvarZlecenie = clsNumerZlecenia.PobierzNumerZlecenia(lvarDb, lvarHandler)
        Assert.NotEqual("", lvarOferta)
        Assert.NotEqual("", lvarZlecenie)
        Assert.NotEqual(lvarOferta, clsNumerOferty.PobierzNumerOferty(lvarDb, lvarHandler))
        Assert.NotEqual(lvarZlecenie, clsNumerZlecenia.PobierzNumerZlecenia(lvarDb, lvarHandler))
        Assert.Empty(lvarHandler)
        lvarDb.Close()
    End Sub

    <Fact>
    Public Sub OrderPositionsConfirmationsShipmentsAndParcels()
        Dim lvarDb = TestDb.Open()
        Dim lvarHandler As New clsErrorHandler
        Dim lvarZlecenie = NewRow(lvarDb, lvarHandler, "oem.zlecenie")
        Dim lvarPracownik = NewRow(lvarDb, lvarHandler, "oem.pracownik")
        Dim lvarPakowanie = Saved(lvarDb, lvarHandler, New clsPakowanie With {.Nazwa = Unique("paleta")})
        ' Only the schemes of this order are listed. StanZlecenia changes from "nowe" to "w
        ' produkcji", and WalutaId -1 stands for no currency.
        RoundTrip(lvarDb, lvarHandler, New clsPozycjeZlecenia,
                  {Function() clsPozycjeZlecenia.PobierzWszystkieSchematy(lvarDb, lvarHandler, lvarZlecenie)},
                  "StanZlecenia", "w produkcji", "ZlecenieId", lvarZlecenie, "NumerPozycji", "1", "GatunekId", -1,
                  "Wymiar", "2.5", "Swiadectwo", True, "TolDolna", "-0.01", "TolGorna", "0.01", "Wydluzenie", "10",
                  "WytrzymaloscMin", "300", "Ilosc", "1000", "JednostkaMiaryId", -1, "Uwagi", Unique("uwagi"),
                  "StanZlecenia", "nowe", "Cena", "7.5", "WytrzymaloscMax", "350", "PakowaniaId", lvarPakowanie.Id,
                  "CenaOpakowania", True, "WalutaId", -1, "PowierzonyMaterial", True, "MagazynId", -1)

        RoundTrip(lvarDb, lvarHandler, New clsPotwierdzenieZlecenia, {Rows(lvarDb, lvarHandler, "oem.potwierdzenie_zlecenia")},
                  "Informacje", Unique("zmiana"), "ZlecenieId", lvarZlecenie, "Informacje", Unique("potwierdzenie"))

        RoundTrip(lvarDb, lvarHandler, New clsWysylka, {Rows(lvarDb, lvarHandler, "oem.wysylka")},
                  "Numer", Unique("W2"), "ZlecenieID", lvarZlecenie, "Numer", Unique("W1"), "DataWysylki", Dzien,
                  "PracownikID", lvarPracownik)

        ' A shipment and an order position are kept alive to own the shipment positions and
        ' parcels below.
        Dim lvarWysylka = Saved(lvarDb, lvarHandler, New clsWysylka With {.ZlecenieID = lvarZlecenie})
        Dim lvarPozycja = Saved(lvarDb, lvarHandler, New clsPozycjeZlecenia With {.ZlecenieId = lvarZlecenie})
        AssertLoads(lvarDb, lvarHandler, GetType(clsPozycjeZlecenia), lvarPozycja.Id, {"WalutaId", lvarPozycja.WalutaId})
        ' Ilosc changes from "120.5" to "80"; the shipment class lists the positions of this
        ' shipment.
        RoundTrip(lvarDb, lvarHandler, New clsPozycjeWysylki,
                  {Function() clsWysylka.PobierzWszystkiePozycje(lvarDb, lvarHandler, lvarWysylka.ID)},
                  "Ilosc", "80", "WysylkaId", lvarWysylka.ID, "PozycjeZleceniaId", lvarPozycja.Id, "Ilosc", "120.5")

        Dim lvarFirma = Saved(lvarDb, lvarHandler, New clsFirmaKurierska With {.Nazwa = Unique("kurier")})
        ' Parcels are listed both in full and per shipment. Waga changes from "25.5" to "31", and
        ' the courier firm is saved first so it can be referred to.
        RoundTrip(lvarDb, lvarHandler, New clsPaczkiWysylki,
                  {Function() clsPaczkiWysylki.PobierzWszystkiePaczki(lvarDb, lvarHandler),
                   Function() clsWysylka.PobierzWszystkiePaczki(lvarDb, lvarHandler, lvarWysylka.ID)},
                  "Waga", "31", "WysylkaId", lvarWysylka.ID, "Waga", "25.5", "NumerListuPrzewozowego", Unique("LP"),
                  "FirmaKurierskaId", lvarFirma.Id)

        ' The courier firm, order position and shipment go before the packaging that the RoundTrip
        ' position used.
        DeleteAll(lvarDb, lvarHandler, lvarFirma, lvarPozycja, lvarWysylka, lvarPakowanie)
        DropRows(lvarDb, lvarHandler, "oem.zlecenie", lvarZlecenie, "oem.pracownik", lvarPracownik)
        Assert.Empty(lvarHandler)
        lvarDb.Close()
    End Sub

    <Fact>
    Public Sub SwiadectwoAndItsChemicalCompositionSaveLoadAndDelete()
        Dim lvarDb = TestDb.Open()
        Dim lvarHandler As New clsErrorHandler
        Dim lvarKlient = Saved(lvarDb, lvarHandler, New clsKlient With {.NazwaSkrocona = Unique("klient")})
        Dim lvarPierwiastek = Saved(lvarDb, lvarHandler, New clsPierwiastek With {.Nazwa = Unique("Cr")})
        ' The dates go out as text; a date left unset is stored as NULL and loads unset again.
        RoundTrip(lvarDb, lvarHandler, New clsSwiadectwo, {Rows(lvarDb, lvarHandler, "oem.swiadectwo")},
                  "DataWydruku", Dzien.AddDays(2), "PaczkiWysylkiId", -1, "NumerZlecenia", Unique("ZL"),
                  "KlientId", lvarKlient.Id, "NrZamowieniaKlienta", Unique("PO"), "NumerFaktury", Unique("FV"),
                  "DataZamowienia", Dzien, "GatunekId", -1, "Wytop", Unique("wytop"), "NormaWykonania", "EN 10088",
                  "PakowanieId", -1, "Wymiar", "1.5", "TolDolna", "-0.02", "TolGorna", "0.05", "Waga", "250.5",
                  "IloscSztuk", 12, "DataWydruku", Date.MinValue)

        ' A certificate that stays alive to own the chemical composition rows; Wartosc changes
        ' from "18.5" to "0.12".
        Dim lvarSwiadectwo = Saved(lvarDb, lvarHandler, New clsSwiadectwo With {.KlientId = lvarKlient.Id})
        RoundTrip(lvarDb, lvarHandler, New clsSwiadectwoSkladChemiczny, {Rows(lvarDb, lvarHandler, "oem.swiadectwo_sklad_chemiczny")},
                  "Wartosc", "0.12", "SwiadectwoId", lvarSwiadectwo.Id, "PierwiastekId", lvarPierwiastek.Id, "Wartosc", "18.5")

        DeleteAll(lvarDb, lvarHandler, lvarSwiadectwo, lvarPierwiastek, lvarKlient)
        Assert.Empty(lvarHandler)
        lvarDb.Close()
    End Sub

    <Fact>
    Public Sub SchemePositionsAndPrintStaging()
        Dim lvarDb = TestDb.Open()
        Dim lvarHandler As New clsErrorHandler
        Dim lvarZlecenie = NewRow(lvarDb, lvarHandler, "oem.zlecenie")
        Dim lvarPozycja = Saved(lvarDb, lvarHandler, New clsPozycjeZlecenia With {.ZlecenieId = lvarZlecenie, .Wymiar = "3.1"})
        ' A scheme row for the order position, made with plain SQL; its id goes in as text below.
        Dim lvarSchemat = CInt(Scalar(lvarDb, lvarHandler, "INSERT INTO oem.schemat_produkcji (pozycje_zlecenia_id, ilosc) VALUES (?::integer, 2) RETURNING id", lvarPozycja.Id))
        Dim lvarGrupa = Saved(lvarDb, lvarHandler, New clsGrupaMaszyny With {.Nazwa = Unique("ciagarki")})
        Dim lvarPracownik = NewRow(lvarDb, lvarHandler, "oem.pracownik")
        ' Unset ids and dimensions hold the text "null", stored as NULL and loaded as "null" again.
        RoundTrip(lvarDb, lvarHandler, New clsPozycjeSchematuProdukcji, {Rows(lvarDb, lvarHandler, "oem.pozycje_schematu_produkcji")},
                  "WymiarKoncowy", "null", "SchematProdukcjiId", CStr(lvarSchemat), "WymiarWejsciowy", "5.5",
                  "WymiarKoncowy", "3.1", "PracownikId", CStr(lvarPracownik), "PakowanieId", "null",
                  "Uwagi", Unique("uwagi"), "GrupaMaszynyId", CStr(lvarGrupa.Id))

        ' A scheme with two positions stages two rows under the key; UsunKlucz removes them.
        Dim lvarKroki = {Saved(lvarDb, lvarHandler, New clsPozycjeSchematuProdukcji With {.SchematProdukcjiId = lvarSchemat, .WymiarWejsciowy = "5.5"}),
                         Saved(lvarDb, lvarHandler, New clsPozycjeSchematuProdukcji With {.SchematProdukcjiId = lvarSchemat, .GrupaMaszynyId = lvarGrupa.Id})}
        ' The key marks the staged rows of this scheme; the count query matches key, scheme and
        ' order position, and the two steps give a count of 2.
        Dim lvarKlucz = clsWydrukSchematu.PobierzKlucz(lvarDb, lvarHandler, lvarSchemat)
        Const conSchemat = "SELECT count(*) FROM oem.tmp_wydruku_schematu WHERE klucz = ? AND id_schematu_produkcji = ?::integer AND id_pozycji_zlecenia = ?::integer"
        Assert.Equal(2, CInt(Scalar(lvarDb, lvarHandler, conSchemat, lvarKlucz, lvarSchemat, lvarPozycja.Id)))
        clsWydrukSchematu.UsunKlucz(lvarDb, lvarHandler, lvarKlucz)
        Assert.Equal(0, CInt(Scalar(lvarDb, lvarHandler, conSchemat, lvarKlucz, lvarSchemat, lvarPozycja.Id)))

        ' An order position with a parcel stages its row under another key.
        Dim lvarWysylka = Saved(lvarDb, lvarHandler, New clsWysylka With {.ZlecenieID = lvarZlecenie})
        Dim lvarPaczka = Saved(lvarDb, lvarHandler, New clsPaczkiWysylki With {.WysylkaId = lvarWysylka.ID, .Waga = "25"})
        ' The key for a specification is taken from the order position and the parcel. The staged
        ' row must carry the position's Wymiar "3.1" set when it was saved, and the parcel id as
        ' paczka_numer.
        Dim lvarKluczSpecyfikacji = clsWydrukSpecyfikacji.PobierzKlucz(lvarDb, lvarHandler, lvarPozycja.Id, lvarPaczka.Id)
        Assert.NotEqual(lvarKlucz, lvarKluczSpecyfikacji)
        Const conSpecyfikacja = "SELECT count(*) FROM oem.tmp_wydruku_specyfikacji WHERE klucz = ? AND id_pozycji_zlecenia = ?::integer AND paczka_numer = ?::integer AND wymiar = '3.1'"
        Assert.Equal(1, CInt(Scalar(lvarDb, lvarHandler, conSpecyfikacja, lvarKluczSpecyfikacji, lvarPozycja.Id, lvarPaczka.Id)))
        clsWydrukSpecyfikacji.UsunKlucz(lvarDb, lvarHandler, lvarKluczSpecyfikacji)
        Assert.Equal(0, CInt(Scalar(lvarDb, lvarHandler, conSpecyfikacja, lvarKluczSpecyfikacji, lvarPozycja.Id, lvarPaczka.Id)))

        ' The parcel and shipment go before the steps and the machine group they point to.
        DeleteAll(lvarDb, lvarHandler, lvarPaczka, lvarWysylka, lvarKroki(0), lvarKroki(1), lvarGrupa)
        DropRows(lvarDb, lvarHandler, "oem.schemat_produkcji", lvarSchemat)
        ' The order position goes after the scheme row that referred to it, and before the order
        ' it belongs to.
        lvarPozycja.Delete(lvarDb, lvarHandler)
        DropRows(lvarDb, lvarHandler, "oem.zlecenie", lvarZlecenie, "oem.pracownik", lvarPracownik)
        Assert.Empty(lvarHandler)
        lvarDb.Close()
    End Sub

End Class
