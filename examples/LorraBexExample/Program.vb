Imports BasicClasses
Imports LorraBex

''' <summary>
''' LorraBex example: saves a client and an offer with two positions through the record classes,
''' loads them back by their ids, lists the offer's positions and prints what it read.
''' Arguments (all optional): server port user password database, by default
''' 127.0.0.1 5432 postgres postgres wireworks.
''' </summary>
Public Module Program

    ''' <summary>
    ''' Each record is saved before the next one that refers to it, then read back by its id.
    ''' </summary>
    Public Sub Main(ByVal args As String())
        Dim lvarDefaults = {"127.0.0.1", "5432", "postgres", "postgres", "wireworks"}
        ' Each of the five positions takes the argument given there, else the default: with two
        ' arguments only server and port change, and arguments past the fifth are ignored.
        Dim lvarArgs = lvarDefaults.Select(Function(d, i) If(i < args.Length, args(i), d)).ToArray()
        Dim lvarHandler As New clsErrorHandler
        ' An unreachable server is reported to lvarHandler and thrown, ending the example here.
        Dim lvarDb As New clsDataBase("PostgreSQL Unicode", lvarArgs(0), lvarArgs(1), lvarArgs(2), lvarArgs(3), lvarArgs(4), "OFF", lvarHandler)

        Dim lvarKlient As New clsKlient With {.NazwaPelna = "Przykladowa Fabryka Sprezyn Sp. z o.o.", .NazwaSkrocona = "Sprezyny",
                                              .Miejscowosc = "Krakow", .Kraj = "PL", .TerminPlatnosci = "30 dni"}
        ' Saved first because the offer below takes the client's Id.
        lvarKlient.Save(lvarDb, lvarHandler)

        Dim lvarOferta As New clsOferta With {.Numer = clsNumerOferty.PobierzNumerOferty(lvarDb, lvarHandler), .KlientId = lvarKlient.Id,
                                              .DataOferty = Today, .DataWaznosci = Today.AddDays(30), .CzasRealizacji = "3 tygodnie"}
        lvarOferta.Save(lvarDb, lvarHandler)
        Dim lvarWymiary = {"1.20", "2.50"}
        For i = 0 To 1
            ' Each position refers to the offer by the ID read after the offer was saved.
            Dim lvarPozycja As New clsPozycjeOferty With {.OfertaId = lvarOferta.ID, .NumerPozycji = CStr(i + 1),
                                                          .Wymiar = lvarWymiary(i), .Ilosc = "500", .Cena = "12.5"}
            lvarPozycja.Save(lvarDb, lvarHandler)
        Next

        ' New objects loaded by id, so the printed values are what the database returned.
        Dim lvarWczytanyKlient As New clsKlient(lvarKlient.Id, lvarDb, lvarHandler)
        Dim lvarWczytanaOferta As New clsOferta(lvarOferta.ID, lvarDb, lvarHandler)
        Console.WriteLine("Klient {0}: {1} ({2}, {3})", lvarWczytanyKlient.Id, lvarWczytanyKlient.NazwaPelna,
                          lvarWczytanyKlient.Miejscowosc, lvarWczytanyKlient.Kraj)
        Console.WriteLine("Oferta {0}: {1} z {2:yyyy-MM-dd}, wazna do {3:yyyy-MM-dd}, klient {4}, realizacja {5}",
                          lvarWczytanaOferta.ID, lvarWczytanaOferta.Numer, lvarWczytanaOferta.DataOferty,
                          lvarWczytanaOferta.DataWaznosci, lvarWczytanaOferta.KlientId, lvarWczytanaOferta.CzasRealizacji)
        ' Each row's "id" is used to load the full position.
        For Each lvarWiersz As DataRow In clsOferta.PobierzWszystkiePozycje(lvarDb, lvarHandler, lvarOferta.ID).Rows
            Dim lvarPozycja As New clsPozycjeOferty(CInt(lvarWiersz("id")), lvarDb, lvarHandler)
            Console.WriteLine("  Pozycja {0}: wymiar {1}, ilosc {2}, cena {3}", lvarPozycja.NumerPozycji, lvarPozycja.Wymiar,
                              lvarPozycja.Ilosc, lvarPozycja.Cena)
        Next

        lvarDb.Close()
    End Sub

End Module
