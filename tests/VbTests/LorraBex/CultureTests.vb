Imports System.Globalization
Imports System.Threading
Imports BasicClasses
Imports LorraBex

''' <summary>
''' The record classes hold numbers and dates as text made in the current culture (CStr): under
''' pl-PL a decimal comma and day-first dates; and the markers of values left unset.
''' </summary>
Public Class CultureTests

    <Fact>
    Public Sub RecordsRoundTripUnderThePolishCulture()
        Dim lvarCulture = Thread.CurrentThread.CurrentCulture
        Thread.CurrentThread.CurrentCulture = New CultureInfo("pl-PL")
        Try
            ' Opened under pl-PL, so the session reads dates day first.
            Dim lvarDb = TestDb.Open()
            Dim lvarHandler As New clsErrorHandler
            RoundTrip(lvarDb, lvarHandler, New clsPakowanie, {}, "Cena", "7,25", "Nazwa", Unique("paleta"), "Cena", "12,5", "Waga", "0,75")
            ' Termin on a day above 12, the order date on one of 12 or less, then on 3 December.
            RoundTrip(lvarDb, lvarHandler, New clsTrZlecenie, {}, "DataZamowienia", #12/3/2027#,
                      "Numer", Unique("TZ"), "Termin", #3/20/2027 2:30:00 PM#, "DataZamowienia", #3/5/2027#)
            Assert.Empty(lvarHandler)
            lvarDb.Close()
        Finally
            Thread.CurrentThread.CurrentCulture = lvarCulture
        End Try
    End Sub

    <Fact>
    Public Sub UnsetDatesAndPricesAreStoredAsNull()
        Dim lvarDb = TestDb.Open()
        Dim lvarHandler As New clsErrorHandler
        ' Termin and DataZamowienia left unset are sent as CStr(Date.MinValue), "00:00:00".
        Dim lvarZlecenie = Saved(lvarDb, lvarHandler, New clsTrZlecenie With {.Numer = Unique("TZ")})
        Call New clsTrZlecenie(lvarZlecenie.ID, lvarDb, lvarHandler).Save(lvarDb, lvarHandler)
        Assert.Equal(Date.MinValue, New clsTrZlecenie(lvarZlecenie.ID, lvarDb, lvarHandler).DataZamowienia)
        Assert.True(CBool(Scalar(lvarDb, lvarHandler, "SELECT termin IS NULL AND data_zamowienia IS NULL FROM tracking.zlecenie WHERE id = ?::integer", lvarZlecenie.ID)))

        ' A new position's price is "" and a NULL price loads as "-1"; saved back, it stays NULL.
        Dim lvarPozycja = Saved(lvarDb, lvarHandler, New clsPozycjeOferty)
        Dim lvarLoaded = New clsPozycjeOferty(lvarPozycja.Id, lvarDb, lvarHandler)
        Assert.Equal("-1", lvarLoaded.Cena)
        lvarLoaded.Save(lvarDb, lvarHandler)
        Assert.True(CBool(Scalar(lvarDb, lvarHandler, "SELECT cena IS NULL FROM oem.pozycje_oferty WHERE id = ?::integer", lvarPozycja.Id)))

        ' A NULL date sent as a Date loads as Date.MinValue and is saved back as NULL.
        For Each lvarCase In {({New clsMaterial, "oem.material", "data_utworzenia"}),
                              ({New clsPotwierdzenieOferty, "oem.potwierdzenie_oferty", "data_potwierdzenia"})}
            Dim lvarRecord = Saved(lvarDb, lvarHandler, lvarCase(0))
            Scalar(lvarDb, lvarHandler, "UPDATE " & lvarCase(1) & " SET " & lvarCase(2) & " = NULL WHERE id = ?::integer RETURNING id", lvarRecord.Id)
            Activator.CreateInstance(lvarRecord.GetType(), lvarRecord.Id, lvarDb, lvarHandler).Save(lvarDb, lvarHandler)
            Assert.True(CBool(Scalar(lvarDb, lvarHandler, "SELECT " & lvarCase(2) & " IS NULL FROM " & lvarCase(1) & " WHERE id = ?::integer", lvarRecord.Id)))
            lvarRecord.Delete(lvarDb, lvarHandler)
        Next

        DeleteAll(lvarDb, lvarHandler, lvarZlecenie, lvarPozycja)
        Assert.Empty(lvarHandler)
        lvarDb.Close()
    End Sub

End Class
