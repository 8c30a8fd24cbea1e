-- Stored queries of the LorraBex client, offer, order, shipment, certificate and print classes
-- (clsKlient, clsOferta, clsPozycjeOferty, clsOfertaAdresEmail, clsPotwierdzenieOferty,
-- clsWysylkaOferty, clsPozycjeZlecenia, clsPotwierdzenieZlecenia, clsPozycjeSchematuProdukcji,
-- clsWysylka, clsPozycjeWysylki, clsPaczkiWysylki, clsSwiadectwo, clsSwiadectwoSkladChemiczny,
-- clsWydrukSchematu, clsWydrukSpecyfikacji; clsNumerOferty / clsNumerZlecenia call
-- oem.pobierz_numer_oferty() / oem.pobierz_numer_zlecenia() directly).
-- Row id = query number: 1 load by id, 2 insert (RETURNING id), 3 update, 4 delete, 5 (and 6) list.
-- The ? markers take the values in the order the class calls AddParameter. Where an update sends
-- the id first or in the middle, it names its values in a VALUES list (p) and updates FROM it.
-- The classes keep "no value" as -1 in id fields (as the text "null" in the ids and dimensions of
-- clsPozycjeSchematuProdukcji, as "" in the text fields of numbers) and turn NULL back into that
-- on load, so the texts store those markers as NULL; the prices of clsPozycjeOferty and
-- clsPozycjeZlecenia start as "" and load NULL as "-1", and both are stored as NULL. Numbers held
-- as text go through liczba() (10_query_store.sql), which takes a decimal comma as well as a point.
-- clsSwiadectwo sends its dates as text through CStr; a Date left unset (Date.MinValue) gives the
-- time-only text 00:00:00, stored as NULL, which loads as Date.MinValue again. The classes that send
-- a Date as it is (clsOferta, clsPotwierdzenieOferty, clsWysylkaOferty, clsWysylka) store
-- Date.MinValue, which a NULL date loads as, as NULL too.

INSERT INTO queries_oem.cls_klient (id, query) VALUES
(1, 'SELECT id, nazwa_pelna, nazwa_skrocona, ulica, numer, kod_pocztowy, miejscowosc, kraj, telefon, e_mail, nip,
       etykieta, wysylka, termin_platnosci, uwagi
     FROM oem.klient WHERE id = ?::integer'),
(2, 'INSERT INTO oem.klient (nazwa_pelna, nazwa_skrocona, ulica, numer, kod_pocztowy, miejscowosc, kraj, telefon,
       e_mail, nip, etykieta, wysylka, termin_platnosci, uwagi)
     VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?) RETURNING id'),
(3, 'WITH p (id, nazwa_pelna, nazwa_skrocona, ulica, numer, kod_pocztowy, miejscowosc, kraj, telefon, e_mail, nip,
            etykieta, wysylka, termin_platnosci, uwagi) AS
       (VALUES (?::integer, ?::text, ?::text, ?::text, ?::text, ?::text, ?::text, ?::text, ?::text, ?::text, ?::text,
                ?::text, ?::text, ?::text, ?::text))
     UPDATE oem.klient t SET nazwa_pelna = p.nazwa_pelna, nazwa_skrocona = p.nazwa_skrocona, ulica = p.ulica,
       numer = p.numer, kod_pocztowy = p.kod_pocztowy, miejscowosc = p.miejscowosc, kraj = p.kraj,
       telefon = p.telefon, e_mail = p.e_mail, nip = p.nip, etykieta = p.etykieta, wysylka = p.wysylka,
       termin_platnosci = p.termin_platnosci, uwagi = p.uwagi
     FROM p WHERE t.id = p.id'),
(4, 'DELETE FROM oem.klient WHERE id = ?::integer'),
(5, 'SELECT id, nazwa_pelna, nazwa_skrocona, ulica, numer, kod_pocztowy, miejscowosc, kraj, telefon, e_mail, nip,
       etykieta, wysylka, termin_platnosci, uwagi
     FROM oem.klient ORDER BY nazwa_skrocona, id');

INSERT INTO queries_oem.cls_oferta (id, query) VALUES
(1, 'SELECT id, numer, data_oferty, data_waznosci, pracownik_id, klient_id, status_oferty_id, potwierdzenie_id,
       sposob_wysylki_oferty_id, uwagi, email_id, opis_zakonczenia, zlecenie_id, czas_realizacji
     FROM oem.oferta WHERE id = ?::integer'),
(2, 'INSERT INTO oem.oferta (data_oferty, data_waznosci, pracownik_id, klient_id, status_oferty_id, potwierdzenie_id,
       sposob_wysylki_oferty_id, uwagi, numer, email_id, opis_zakonczenia, zlecenie_id, czas_realizacji)
     VALUES (NULLIF(?::timestamp, ''0001-01-01''), NULLIF(?::timestamp, ''0001-01-01''), NULLIF(?::integer, -1), NULLIF(?::integer, -1), NULLIF(?::integer, -1),
       NULLIF(?::integer, -1), NULLIF(?::integer, -1), ?, ?, NULLIF(?::integer, -1), ?, NULLIF(?::integer, -1), ?)
     RETURNING id'),
(3, 'WITH p (id, data_oferty, data_waznosci, pracownik_id, klient_id, status_oferty_id, potwierdzenie_id,
            sposob_wysylki_oferty_id, uwagi, numer, email_id, opis_zakonczenia, zlecenie_id, czas_realizacji) AS
       (VALUES (?::integer, NULLIF(?::timestamp, ''0001-01-01''), NULLIF(?::timestamp, ''0001-01-01''), NULLIF(?::integer, -1), NULLIF(?::integer, -1),
                NULLIF(?::integer, -1), NULLIF(?::integer, -1), NULLIF(?::integer, -1), ?::text, ?::text,
                NULLIF(?::integer, -1), ?::text, NULLIF(?::integer, -1), ?::text))
     UPDATE oem.oferta t SET data_oferty = p.data_oferty, data_waznosci = p.data_waznosci,
       pracownik_id = p.pracownik_id, klient_id = p.klient_id, status_oferty_id = p.status_oferty_id,
       potwierdzenie_id = p.potwierdzenie_id, sposob_wysylki_oferty_id = p.sposob_wysylki_oferty_id,
       uwagi = p.uwagi, numer = p.numer, email_id = p.email_id, opis_zakonczenia = p.opis_zakonczenia,
       zlecenie_id = p.zlecenie_id, czas_realizacji = p.czas_realizacji
     FROM p WHERE t.id = p.id'),
(4, 'DELETE FROM oem.oferta WHERE id = ?::integer'),
-- PobierzWszystkiePozycje: the offer's positions; PobierzWszystkieWysylki: its dispatches.
(5, 'SELECT id, oferta_id, numer_pozycji, gatunek_id, wymiar, tol_dolna, tol_gorna, wydluzenie, wytrzymalosc_min,
       wytrzymalosc_max, ilosc, jednostka_miary_id, uwagi, cena, rabat, pakowanie_id, cena_opakowania, waluta_id,
       powierzony_material, magazyn_id, swiadectwo
     FROM oem.pozycje_oferty WHERE oferta_id = ?::integer ORDER BY numer_pozycji, id'),
(6, 'SELECT id, oferta_id, data_wysylki, pracownik_id
     FROM oem.wysylka_oferty WHERE oferta_id = ?::integer ORDER BY data_wysylki, id');

INSERT INTO queries_oem.cls_pozycje_oferty (id, query) VALUES
(1, 'SELECT id, oferta_id, numer_pozycji, gatunek_id, wymiar, tol_dolna, tol_gorna, wydluzenie, wytrzymalosc_min,
       ilosc, jednostka_miary_id, uwagi, cena, rabat, wytrzymalosc_max, pakowanie_id, cena_opakowania, waluta_id,
       powierzony_material, magazyn_id, swiadectwo
     FROM oem.pozycje_oferty WHERE id = ?::integer'),
(2, 'INSERT INTO oem.pozycje_oferty (oferta_id, numer_pozycji, gatunek_id, wymiar, tol_dolna, tol_gorna, wydluzenie,
       wytrzymalosc_min, ilosc, jednostka_miary_id, uwagi, cena, rabat, wytrzymalosc_max, pakowanie_id,
       cena_opakowania, waluta_id, powierzony_material, magazyn_id, swiadectwo)
     VALUES (NULLIF(?::integer, -1), NULLIF(?::text, '''')::integer, NULLIF(?::integer, -1), ?, ?, ?, ?, ?, ?,
       NULLIF(?::integer, -1), ?, liczba(NULLIF(NULLIF(?::text, ''''), ''-1'')), ?::integer, ?, NULLIF(?::integer, -1),
       ?::boolean, NULLIF(?::integer, -1), ?::boolean, NULLIF(?::integer, -1), ?::boolean)
     RETURNING id'),
-- The update sends stan_zlecenia after uwagi and the id between cena_opakowania and waluta_id.
(3, 'WITH p (oferta_id, numer_pozycji, gatunek_id, wymiar, tol_dolna, tol_gorna, wydluzenie, wytrzymalosc_min, ilosc,
            jednostka_miary_id, uwagi, stan_zlecenia, cena, rabat, wytrzymalosc_max, pakowanie_id, cena_opakowania,
            id, waluta_id, powierzony_material, magazyn_id, swiadectwo) AS
       (VALUES (NULLIF(?::integer, -1), NULLIF(?::text, '''')::integer, NULLIF(?::integer, -1), ?::text, ?::text,
                ?::text, ?::text, ?::text, ?::text, NULLIF(?::integer, -1), ?::text, ?::text,
                liczba(NULLIF(NULLIF(?::text, ''''), ''-1'')), ?::integer, ?::text, NULLIF(?::integer, -1), ?::boolean,
                ?::integer, NULLIF(?::integer, -1), ?::boolean, NULLIF(?::integer, -1), ?::boolean))
     UPDATE oem.pozycje_oferty t SET oferta_id = p.oferta_id, numer_pozycji = p.numer_pozycji,
       gatunek_id = p.gatunek_id, wymiar = p.wymiar, tol_dolna = p.tol_dolna, tol_gorna = p.tol_gorna,
       wydluzenie = p.wydluzenie, wytrzymalosc_min = p.wytrzymalosc_min, ilosc = p.ilosc,
       jednostka_miary_id = p.jednostka_miary_id, uwagi = p.uwagi, stan_zlecenia = p.stan_zlecenia,
       cena = p.cena, rabat = p.rabat, wytrzymalosc_max = p.wytrzymalosc_max, pakowanie_id = p.pakowanie_id,
       cena_opakowania = p.cena_opakowania, waluta_id = p.waluta_id, powierzony_material = p.powierzony_material,
       magazyn_id = p.magazyn_id, swiadectwo = p.swiadectwo
     FROM p WHERE t.id = p.id'),
(4, 'DELETE FROM oem.pozycje_oferty WHERE id = ?::integer'),
(5, 'SELECT id, oferta_id, numer_pozycji, gatunek_id, wymiar, tol_dolna, tol_gorna, wydluzenie, wytrzymalosc_min,
       ilosc, jednostka_miary_id, uwagi, cena, rabat, wytrzymalosc_max, pakowanie_id, cena_opakowania, waluta_id,
       powierzony_material, magazyn_id, swiadectwo
     FROM oem.pozycje_oferty WHERE oferta_id = ?::integer ORDER BY numer_pozycji, id');

INSERT INTO queries_oem.cls_oferta_adres_email (id, query) VALUES
(1, 'SELECT id, oferta_id, email_id FROM oem.oferta_adres_email WHERE id = ?::integer'),
(2, 'INSERT INTO oem.oferta_adres_email (oferta_id, email_id) VALUES (NULLIF(?::integer, -1), NULLIF(?::integer, -1))
     RETURNING id'),
(3, 'WITH p (id, oferta_id, email_id) AS (VALUES (?::integer, NULLIF(?::integer, -1), NULLIF(?::integer, -1)))
     UPDATE oem.oferta_adres_email t SET oferta_id = p.oferta_id, email_id = p.email_id FROM p WHERE t.id = p.id'),
(4, 'DELETE FROM oem.oferta_adres_email WHERE id = ?::integer'),
-- PobierzAdresEmail: the offer's links with the address each one names.
(5, 'SELECT a.id, a.oferta_id, a.email_id, e.email
     FROM oem.oferta_adres_email a LEFT JOIN oem.email e ON e.id = a.email_id
     WHERE a.oferta_id = ?::integer ORDER BY a.id');

INSERT INTO queries_oem.cls_potwierdzenie_oferty (id, query) VALUES
(1, 'SELECT id, oferta_id, pracownik_id, informacje, data_potwierdzenia FROM oem.potwierdzenie_oferty
     WHERE id = ?::integer'),
(2, 'INSERT INTO oem.potwierdzenie_oferty (oferta_id, pracownik_id, informacje, data_potwierdzenia)
     VALUES (NULLIF(?::integer, -1), NULLIF(?::integer, -1), ?, NULLIF(?::timestamp, ''0001-01-01'')) RETURNING id'),
(3, 'WITH p (id, oferta_id, pracownik_id, informacje, data_potwierdzenia) AS
       (VALUES (?::integer, NULLIF(?::integer, -1), NULLIF(?::integer, -1), ?::text, NULLIF(?::timestamp, ''0001-01-01'')))
     UPDATE oem.potwierdzenie_oferty t SET oferta_id = p.oferta_id, pracownik_id = p.pracownik_id,
       informacje = p.informacje, data_potwierdzenia = p.data_potwierdzenia
     FROM p WHERE t.id = p.id'),
(4, 'DELETE FROM oem.potwierdzenie_oferty WHERE id = ?::integer');

INSERT INTO queries_oem.cls_wysylka_oferty (id, query) VALUES
(1, 'SELECT id, oferta_id, data_wysylki, pracownik_id FROM oem.wysylka_oferty WHERE id = ?::integer'),
(2, 'INSERT INTO oem.wysylka_oferty (oferta_id, data_wysylki, pracownik_id)
     VALUES (NULLIF(?::integer, -1), NULLIF(?::timestamp, ''0001-01-01''), NULLIF(?::integer, -1)) RETURNING id'),
(3, 'WITH p (id, oferta_id, data_wysylki, pracownik_id) AS
       (VALUES (?::integer, NULLIF(?::integer, -1), NULLIF(?::timestamp, ''0001-01-01''), NULLIF(?::integer, -1)))
     UPDATE oem.wysylka_oferty t SET oferta_id = p.oferta_id, data_wysylki = p.data_wysylki,
       pracownik_id = p.pracownik_id
     FROM p WHERE t.id = p.id'),
(4, 'DELETE FROM oem.wysylka_oferty WHERE id = ?::integer'),
(5, 'SELECT id, oferta_id, data_wysylki, pracownik_id
     FROM oem.wysylka_oferty WHERE oferta_id = ?::integer ORDER BY data_wysylki, id');

INSERT INTO queries_oem.cls_pozycje_zlecenia (id, query) VALUES
(1, 'SELECT id, zlecenie_id, numer_pozycji, gatunek_id, wymiar, swiadectwo, tol_dolna, tol_gorna, wydluzenie,
       wytrzymalosc_min, ilosc, jednostka_miary_id, uwagi, stan_zlecenia, cena, wytrzymalosc_max, pakowanie_id,
       cena_opakowania, waluta_id, powierzony_material, magazyn_id
     FROM oem.pozycje_zlecenia WHERE id = ?::integer'),
(2, 'INSERT INTO oem.pozycje_zlecenia (zlecenie_id, numer_pozycji, gatunek_id, wymiar, swiadectwo, tol_dolna,
       tol_gorna, wydluzenie, wytrzymalosc_min, ilosc, jednostka_miary_id, uwagi, stan_zlecenia, cena,
       wytrzymalosc_max, pakowanie_id, cena_opakowania, waluta_id, powierzony_material, magazyn_id)
     VALUES (NULLIF(?::integer, -1), NULLIF(?::text, '''')::integer, NULLIF(?::integer, -1), ?, ?::boolean, ?, ?, ?,
       ?, ?, NULLIF(?::integer, -1), ?, ?, liczba(NULLIF(NULLIF(?::text, ''''), ''-1'')), ?, NULLIF(?::integer, -1),
       ?::boolean, NULLIF(?::integer, -1), ?::boolean, NULLIF(?::integer, -1))
     RETURNING id'),
-- The update sends the id between cena_opakowania and waluta_id.
(3, 'WITH p (zlecenie_id, numer_pozycji, gatunek_id, wymiar, swiadectwo, tol_dolna, tol_gorna, wydluzenie,
            wytrzymalosc_min, ilosc, jednostka_miary_id, uwagi, stan_zlecenia, cena, wytrzymalosc_max, pakowanie_id,
            cena_opakowania, id, waluta_id, powierzony_material, magazyn_id) AS
       (VALUES (NULLIF(?::integer, -1), NULLIF(?::text, '''')::integer, NULLIF(?::integer, -1), ?::text, ?::boolean,
                ?::text, ?::text, ?::text, ?::text, ?::text, NULLIF(?::integer, -1), ?::text, ?::text,
                liczba(NULLIF(NULLIF(?::text, ''''), ''-1'')), ?::text, NULLIF(?::integer, -1), ?::boolean, ?::integer,
                NULLIF(?::integer, -1), ?::boolean, NULLIF(?::integer, -1)))
     UPDATE oem.pozycje_zlecenia t SET zlecenie_id = p.zlecenie_id, numer_pozycji = p.numer_pozycji,
       gatunek_id = p.gatunek_id, wymiar = p.wymiar, swiadectwo = p.swiadectwo, tol_dolna = p.tol_dolna,
       tol_gorna = p.tol_gorna, wydluzenie = p.wydluzenie, wytrzymalosc_min = p.wytrzymalosc_min, ilosc = p.ilosc,
       jednostka_miary_id = p.jednostka_miary_id, uwagi = p.uwagi, stan_zlecenia = p.stan_zlecenia,
       cena = p.cena, wytrzymalosc_max = p.wytrzymalosc_max, pakowanie_id = p.pakowanie_id,
       cena_opakowania = p.cena_opakowania, waluta_id = p.waluta_id, powierzony_material = p.powierzony_material,
       magazyn_id = p.magazyn_id
     FROM p WHERE t.id = p.id'),
(4, 'DELETE FROM oem.pozycje_zlecenia WHERE id = ?::integer'),
-- PobierzWszystkieSchematy: the positions of one order.
(5, 'SELECT id, zlecenie_id, numer_pozycji, gatunek_id, wymiar, swiadectwo, tol_dolna, tol_gorna, wydluzenie,
       wytrzymalosc_min, ilosc, jednostka_miary_id, uwagi, stan_zlecenia, cena, wytrzymalosc_max, pakowanie_id,
       cena_opakowania, waluta_id, powierzony_material, magazyn_id
     FROM oem.pozycje_zlecenia WHERE zlecenie_id = ?::integer ORDER BY numer_pozycji, id');

INSERT INTO queries_oem.cls_potwierdzenie_zlecenia (id, query) VALUES
(1, 'SELECT id, zlecenie_id, informacje FROM oem.potwierdzenie_zlecenia WHERE id = ?::integer'),
(2, 'INSERT INTO oem.potwierdzenie_zlecenia (zlecenie_id, informacje) VALUES (NULLIF(?::integer, -1), ?) RETURNING id'),
(3, 'WITH p (id, zlecenie_id, informacje) AS (VALUES (?::integer, NULLIF(?::integer, -1), ?::text))
     UPDATE oem.potwierdzenie_zlecenia t SET zlecenie_id = p.zlecenie_id, informacje = p.informacje
     FROM p WHERE t.id = p.id'),
(4, 'DELETE FROM oem.potwierdzenie_zlecenia WHERE id = ?::integer');

-- The insert sends pracownik_id and pakowanie_id before the dimensions; the update sends the
-- columns in table order.
INSERT INTO queries_oem.cls_pozycje_schematu_produkcji (id, query) VALUES
(1, 'SELECT id, schemat_produkcji_id, wymiar_wejsciowy, wymiar_koncowy, pracownik_id, pakowanie_id, uwagi,
       grupa_maszyny_id
     FROM oem.pozycje_schematu_produkcji WHERE id = ?::integer'),
(2, 'INSERT INTO oem.pozycje_schematu_produkcji (schemat_produkcji_id, pracownik_id, pakowanie_id, wymiar_wejsciowy,
       wymiar_koncowy, uwagi, grupa_maszyny_id)
     VALUES (NULLIF(?::integer, -1), NULLIF(?::text, ''null'')::integer, NULLIF(?::text, ''null'')::integer,
       liczba(NULLIF(?::text, ''null'')), liczba(NULLIF(?::text, ''null'')), ?,
       NULLIF(?::text, ''null'')::integer)
     RETURNING id'),
(3, 'WITH p (id, schemat_produkcji_id, wymiar_wejsciowy, wymiar_koncowy, pracownik_id, pakowanie_id, uwagi,
            grupa_maszyny_id) AS
       (VALUES (?::integer, NULLIF(?::integer, -1), liczba(NULLIF(?::text, ''null'')),
                liczba(NULLIF(?::text, ''null'')), NULLIF(?::text, ''null'')::integer,
                NULLIF(?::text, ''null'')::integer, ?::text, NULLIF(?::text, ''null'')::integer))
     UPDATE oem.pozycje_schematu_produkcji t SET schemat_produkcji_id = p.schemat_produkcji_id,
       wymiar_wejsciowy = p.wymiar_wejsciowy, wymiar_koncowy = p.wymiar_koncowy, pracownik_id = p.pracownik_id,
       pakowanie_id = p.pakowanie_id, uwagi = p.uwagi, grupa_maszyny_id = p.grupa_maszyny_id
     FROM p WHERE t.id = p.id'),
(4, 'DELETE FROM oem.pozycje_schematu_produkcji WHERE id = ?::integer');

INSERT INTO queries_oem.cls_wysylka (id, query) VALUES
(1, 'SELECT id, zlecenie_id, numer, data_wysylki, pracownik_id FROM oem.wysylka WHERE id = ?::integer'),
(2, 'INSERT INTO oem.wysylka (zlecenie_id, numer, data_wysylki, pracownik_id)
     VALUES (NULLIF(?::integer, -1), ?, NULLIF(?::timestamp, ''0001-01-01''), NULLIF(?::integer, -1)) RETURNING id'),
(3, 'WITH p (id, zlecenie_id, numer, data_wysylki, pracownik_id) AS
       (VALUES (?::integer, NULLIF(?::integer, -1), ?::text, NULLIF(?::timestamp, ''0001-01-01''), NULLIF(?::integer, -1)))
     UPDATE oem.wysylka t SET zlecenie_id = p.zlecenie_id, numer = p.numer, data_wysylki = p.data_wysylki,
       pracownik_id = p.pracownik_id
     FROM p WHERE t.id = p.id'),
(4, 'DELETE FROM oem.wysylka WHERE id = ?::integer');

INSERT INTO queries_oem.cls_pozycje_wysylki (id, query) VALUES
(1, 'SELECT id, wysylka_id, pozycje_zlecenia_id, ilosc FROM oem.pozycje_wysylki WHERE id = ?::integer'),
(2, 'INSERT INTO oem.pozycje_wysylki (wysylka_id, pozycje_zlecenia_id, ilosc)
     VALUES (NULLIF(?::integer, -1), NULLIF(?::integer, -1), liczba(NULLIF(?::text, ''''))) RETURNING id'),
(3, 'WITH p (id, wysylka_id, pozycje_zlecenia_id, ilosc) AS
       (VALUES (?::integer, NULLIF(?::integer, -1), NULLIF(?::integer, -1), liczba(NULLIF(?::text, ''''))))
     UPDATE oem.pozycje_wysylki t SET wysylka_id = p.wysylka_id, pozycje_zlecenia_id = p.pozycje_zlecenia_id,
       ilosc = p.ilosc
     FROM p WHERE t.id = p.id'),
(4, 'DELETE FROM oem.pozycje_wysylki WHERE id = ?::integer');

INSERT INTO queries_oem.cls_paczki_wysylki (id, query) VALUES
(1, 'SELECT id, wysylka_id, waga, numer_listu_przewozowego, firma_kurierska_id FROM oem.paczki_wysylki
     WHERE id = ?::integer'),
(2, 'INSERT INTO oem.paczki_wysylki (wysylka_id, waga, numer_listu_przewozowego, firma_kurierska_id)
     VALUES (NULLIF(?::integer, -1), liczba(NULLIF(?::text, '''')), ?, NULLIF(?::integer, -1))
     RETURNING id'),
(3, 'WITH p (id, wysylka_id, waga, numer_listu_przewozowego, firma_kurierska_id) AS
       (VALUES (?::integer, NULLIF(?::integer, -1), liczba(NULLIF(?::text, '''')), ?::text,
                NULLIF(?::integer, -1)))
     UPDATE oem.paczki_wysylki t SET wysylka_id = p.wysylka_id, waga = p.waga,
       numer_listu_przewozowego = p.numer_listu_przewozowego, firma_kurierska_id = p.firma_kurierska_id
     FROM p WHERE t.id = p.id'),
(4, 'DELETE FROM oem.paczki_wysylki WHERE id = ?::integer'),
-- PobierzWszystkiePaczki: every parcel, of every shipment.
(5, 'SELECT id, wysylka_id, waga, numer_listu_przewozowego, firma_kurierska_id FROM oem.paczki_wysylki
     ORDER BY wysylka_id, id');

INSERT INTO queries_oem.cls_swiadectwo (id, query) VALUES
(1, 'SELECT id, paczki_wysylki_id, numer_zlecenia, klient_id, nr_zamowienia_klienta, numer_faktury, data_zamowienia,
       gatunek_id, wytop, norma_wykonania, pakowanie_id, wymiar, tol_dolna, tol_gorna, waga, ilosc_sztuk,
       data_wydruku
     FROM oem.swiadectwo WHERE id = ?::integer'),
(2, 'INSERT INTO oem.swiadectwo (paczki_wysylki_id, numer_zlecenia, klient_id, nr_zamowienia_klienta, numer_faktury,
       data_zamowienia, gatunek_id, wytop, norma_wykonania, pakowanie_id, wymiar, tol_dolna, tol_gorna, waga,
       ilosc_sztuk, data_wydruku)
     VALUES (NULLIF(?::integer, -1), ?, NULLIF(?::integer, -1), ?, ?, NULLIF(?::text, ''00:00:00'')::timestamp,
       NULLIF(?::integer, -1), ?, ?, NULLIF(?::integer, -1), liczba(NULLIF(?::text, '''')),
       liczba(NULLIF(?::text, '''')), liczba(NULLIF(?::text, '''')),
       liczba(NULLIF(?::text, '''')), ?::integer, NULLIF(?::text, ''00:00:00'')::timestamp)
     RETURNING id'),
(3, 'WITH p (id, paczki_wysylki_id, numer_zlecenia, klient_id, nr_zamowienia_klienta, numer_faktury, data_zamowienia,
            gatunek_id, wytop, norma_wykonania, pakowanie_id, wymiar, tol_dolna, tol_gorna, waga, ilosc_sztuk,
            data_wydruku) AS
       (VALUES (?::integer, NULLIF(?::integer, -1), ?::text, NULLIF(?::integer, -1), ?::text, ?::text,
                NULLIF(?::text, ''00:00:00'')::timestamp, NULLIF(?::integer, -1), ?::text, ?::text,
                NULLIF(?::integer, -1), liczba(NULLIF(?::text, '''')),
                liczba(NULLIF(?::text, '''')), liczba(NULLIF(?::text, '''')),
                liczba(NULLIF(?::text, '''')), ?::integer, NULLIF(?::text, ''00:00:00'')::timestamp))
     UPDATE oem.swiadectwo t SET paczki_wysylki_id = p.paczki_wysylki_id, numer_zlecenia = p.numer_zlecenia,
       klient_id = p.klient_id, nr_zamowienia_klienta = p.nr_zamowienia_klienta, numer_faktury = p.numer_faktury,
       data_zamowienia = p.data_zamowienia, gatunek_id = p.gatunek_id, wytop = p.wytop,
       norma_wykonania = p.norma_wykonania, pakowanie_id = p.pakowanie_id, wymiar = p.wymiar,
       tol_dolna = p.tol_dolna, tol_gorna = p.tol_gorna, waga = p.waga, ilosc_sztuk = p.ilosc_sztuk,
       data_wydruku = p.data_wydruku
     FROM p WHERE t.id = p.id'),
(4, 'DELETE FROM oem.swiadectwo WHERE id = ?::integer');

INSERT INTO queries_oem.cls_swiadectwo_sklad_chemiczny (id, query) VALUES
(1, 'SELECT id, swiadectwo_id, pierwiastek_id, wartosc FROM oem.swiadectwo_sklad_chemiczny WHERE id = ?::integer'),
(2, 'INSERT INTO oem.swiadectwo_sklad_chemiczny (swiadectwo_id, pierwiastek_id, wartosc)
     VALUES (NULLIF(?::integer, -1), NULLIF(?::integer, -1), liczba(NULLIF(?::text, ''''))) RETURNING id'),
(3, 'WITH p (id, swiadectwo_id, pierwiastek_id, wartosc) AS
       (VALUES (?::integer, NULLIF(?::integer, -1), NULLIF(?::integer, -1), liczba(NULLIF(?::text, ''''))))
     UPDATE oem.swiadectwo_sklad_chemiczny t SET swiadectwo_id = p.swiadectwo_id, pierwiastek_id = p.pierwiastek_id,
       wartosc = p.wartosc
     FROM p WHERE t.id = p.id'),
(4, 'DELETE FROM oem.swiadectwo_sklad_chemiczny WHERE id = ?::integer');

-- Print staging. Query 1 copies the rows of one print job into the staging table under a new key
-- (the time of the call, clock_timestamp() as text) and returns that key as its only column, also
-- when there was nothing to copy; query 2 removes the rows of a key.
-- clsWydrukSchematu: one row per position of the production scheme, with the scheme and its order
-- position, order and client. A position names a machine group only, so maszyna stays empty.
INSERT INTO queries_oem.cls_tmp_wydruku_schematu (id, query) VALUES
(1, 'WITH k (klucz) AS (SELECT clock_timestamp()::text),
     s AS (
       INSERT INTO oem.tmp_wydruku_schematu (klucz, klient, termin_realizacji, id_pozycji_zlecenia, gatunek_materialu,
         magazyn, material_powierzony, wymiar, ilosc, jednostka, tol_dolna, tol_gorna, wytrzymalosc_min,
         wytrzymalosc_max, wydluzenie, pakowanie_pozycja_zlecenia, uwagi_pozycja_zlecenia, id_schematu_produkcji,
         uwagi_schematu_produkcji, ilosc_schematu_produkcji, id_pozycji_schematu, grupa_maszyny, maszyna,
         wymiar_wejsciowy, wymiar_koncowy, pakowanie, pracownik, uwagi_pozycji_schematu)
       SELECT k.klucz, kl.nazwa_skrocona, z.termin, pz.id, g.nazwa, m.nazwa, pz.powierzony_material, pz.wymiar,
         pz.ilosc, jm.jednostka, pz.tol_dolna, pz.tol_gorna, pz.wytrzymalosc_min, pz.wytrzymalosc_max,
         pz.wydluzenie, ppz.nazwa, pz.uwagi, ps.schemat_produkcji_id, sp.uwagi, sp.ilosc, ps.id, gm.nazwa, NULL,
         ps.wymiar_wejsciowy, ps.wymiar_koncowy, pak.nazwa, NULLIF(concat_ws('' '', pr.imie, pr.nazwisko), ''''),
         ps.uwagi
       FROM k CROSS JOIN oem.pozycje_schematu_produkcji ps
         LEFT JOIN oem.schemat_produkcji sp ON sp.id = ps.schemat_produkcji_id
         LEFT JOIN oem.pozycje_zlecenia pz ON pz.id = sp.pozycje_zlecenia_id
         LEFT JOIN oem.zlecenie z ON z.id = pz.zlecenie_id
         LEFT JOIN oem.klient kl ON kl.id = z.klient_id
         LEFT JOIN oem.gatunek g ON g.id = pz.gatunek_id
         LEFT JOIN oem.magazyn m ON m.id = pz.magazyn_id
         LEFT JOIN oem.jednostka_miary jm ON jm.id = pz.jednostka_miary_id
         LEFT JOIN oem.pakowanie ppz ON ppz.id = pz.pakowanie_id
         LEFT JOIN oem.grupa_maszyny gm ON gm.id = ps.grupa_maszyny_id
         LEFT JOIN oem.pakowanie pak ON pak.id = ps.pakowanie_id
         LEFT JOIN oem.pracownik pr ON pr.id = ps.pracownik_id
       WHERE ps.schemat_produkcji_id = ?::integer
       ORDER BY ps.id)
     SELECT klucz FROM k'),
(2, 'DELETE FROM oem.tmp_wydruku_schematu WHERE klucz = ?::text');

-- clsWydrukSpecyfikacji: the order position with the parcel, its order, client and delivery
-- address (the order's shipping address, else the client's own), one row per wire of the
-- position sent in that parcel and inspection of that wire (one row without wire data when the
-- parcel holds none of the position's wires).
INSERT INTO queries_oem.cls_tmp_wydruku_specyfikacji (id, query) VALUES
(1, 'WITH p (pozycja, paczka) AS (VALUES (?::integer, ?::integer)),
     k (klucz) AS (SELECT clock_timestamp()::text),
     s AS (
       INSERT INTO oem.tmp_wydruku_specyfikacji (klucz, numer_zlecenia, klient, termin_realizacji, id_pozycji_zlecenia,
         gatunek_materialu, magazyn, material_powierzony, wymiar, ilosc, jednostka, tol_dolna, tol_gorna,
         wytrzymalosc_min, wytrzymalosc_max, wydluzenie, pakowanie_pozycja_zlecenia, uwagi_pozycja_zlecenia,
         drut_numer, kontrola_opakowanie, drut_pracownik, kontrola_min, kontrola_max, kontrola_waga,
         kontrola_zwick_ustawienie, kontrola_zwick_pomiar, kontrola_zwick_procent, kontrola_zwick_sila,
         kontrola_zwick_wytrzymalosc, kontrola_uwagi, kontrola_zatwierdzenia, kontrola_pracownik, paczka_numer,
         paczka_waga, cena, cena_pakowania, adres_ulica, adres_numer, adres_kod_pocztowy, adres_miejscowosc,
         adres_kraj, adres_telefon, adres_email, termin_platnosci, klient_nazwa_pelna, klient_wysylka)
       SELECT k.klucz, z.numer, kl.nazwa_skrocona, z.termin, pz.id, g.nazwa, m.nazwa, pz.powierzony_material,
         pz.wymiar, pz.ilosc, jm.jednostka, pz.tol_dolna, pz.tol_gorna, pz.wytrzymalosc_min, pz.wytrzymalosc_max,
         pz.wydluzenie, pak.nazwa, pz.uwagi, d.id, kpak.nazwa, NULLIF(concat_ws('' '', dpr.imie, dpr.nazwisko), ''''),
         kt.wymiar_min::text, kt.wymiar_max::text, kt.ilosc, zu.nazwa, kt.zwick_pomiar,
         kt.zwick_procent_wydluzenia, kt.zwick_sila, kt.zwick_wytrzymalosc, kt.uwagi,
         NULLIF(concat_ws('' '', zpr.imie, zpr.nazwisko), ''''), NULLIF(concat_ws('' '', kpr.imie, kpr.nazwisko), ''''),
         pw.id, pw.waga::text, pz.cena, pak.cena,
         CASE WHEN a.id IS NULL THEN kl.ulica ELSE a.ulica END,
         CASE WHEN a.id IS NULL THEN kl.numer ELSE a.numer END,
         CASE WHEN a.id IS NULL THEN kl.kod_pocztowy ELSE a.kod_pocztowy END,
         CASE WHEN a.id IS NULL THEN kl.miejscowosc ELSE a.miejscowosc END,
         CASE WHEN a.id IS NULL THEN kl.kraj ELSE a.kraj END,
         CASE WHEN a.id IS NULL THEN kl.telefon ELSE a.telefon END,
         CASE WHEN a.id IS NULL THEN kl.e_mail ELSE a.e_mail END,
         kl.termin_platnosci, kl.nazwa_pelna, kl.wysylka
       FROM p CROSS JOIN k
         JOIN oem.pozycje_zlecenia pz ON pz.id = p.pozycja
         JOIN oem.paczki_wysylki pw ON pw.id = p.paczka
         LEFT JOIN oem.zlecenie z ON z.id = pz.zlecenie_id
         LEFT JOIN oem.klient kl ON kl.id = z.klient_id
         LEFT JOIN oem.adres_wysylki a ON a.id = z.adres_wysylki_id
         LEFT JOIN oem.gatunek g ON g.id = pz.gatunek_id
         LEFT JOIN oem.magazyn m ON m.id = pz.magazyn_id
         LEFT JOIN oem.jednostka_miary jm ON jm.id = pz.jednostka_miary_id
         LEFT JOIN oem.pakowanie pak ON pak.id = pz.pakowanie_id
         LEFT JOIN (oem.drut_wyslany dw
                    JOIN tracking.drut d ON d.id = dw.drut_id
                    JOIN tracking.pozycje_schematu tps ON tps.id = d.pozycje_schematu_id
                    JOIN tracking.schemat ts ON ts.id = tps.schemat_id
                    JOIN tracking.pozycje_zlecenia tpz ON tpz.id = ts.pozycje_zlecenia_id)
           ON dw.paczki_wysylki_id = pw.id AND tpz.oem_id = pz.id
         LEFT JOIN oem.pracownik dpr ON dpr.id = d.pracownik_id
         LEFT JOIN tracking.kontrola kt ON kt.drut_id = d.id
         LEFT JOIN oem.pakowanie kpak ON kpak.id = kt.pakowanie_id
         LEFT JOIN tracking.zwick_ustawienie zu ON zu.id = kt.zwick_ustawienie_id
         LEFT JOIN oem.pracownik zpr ON zpr.id = kt.kto_zatwierdzil_pracownik_id
         LEFT JOIN oem.pracownik kpr ON kpr.id = kt.pracownik_id
       ORDER BY d.id, kt.id)
     SELECT klucz FROM k'),
(2, 'DELETE FROM oem.tmp_wydruku_specyfikacji WHERE klucz = ?::text');
