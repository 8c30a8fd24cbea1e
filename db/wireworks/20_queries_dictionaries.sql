-- Stored queries of the LorraBex dictionary, staff and permission classes (clsEmail, clsFunkcja,
-- clsGatunek, clsGrupaMaszyny, clsJednostkaMiary, clsMagazyn, clsMaszyna, clsMaterial,
-- clsPakowanie, clsPierwiastek, clsSklad, clsSkladChemiczny, clsSposobWysylkiOferty,
-- clsSposobZamowienia, clsStatus, clsStatusOferty, clsStatusWysylki, clsStop, clsUwagiOferty,
-- clsWaluta, clsWlasciwosciMechaniczne, clsFirmaKurierska, clsPracownik, clsUprawnienia).
-- Row id = query number: 1 load by id, 2 insert (RETURNING id), 3 update, 4 delete, 5 list.
-- The ? markers take the values in the order the class calls AddParameter. The updates send the
-- id first, so they name their values in a VALUES list (p) and update FROM it.
-- The classes keep "no value" as -1 in their reference ids, as the text "null" in clsGatunek.StopId
-- and clsMaterial.DostawcaId / WalutaId, and as "" in the text fields that hold numbers (they load
-- NULL back as those); the texts store these markers as NULL, so a new record's unset references
-- pass the foreign keys; clsMaterial's unset creation date (Date.MinValue, as a NULL one loads) is
-- stored as NULL. Numbers held as text go through liczba() (10_query_store.sql), which takes
-- the decimal comma of CStr under pl-PL as well as the point.

INSERT INTO queries_oem.cls_email (id, query) VALUES
(1, 'SELECT id, klient_id, email FROM oem.email WHERE id = ?::integer'),
(2, 'INSERT INTO oem.email (klient_id, email) VALUES (NULLIF(?::integer, -1), ?) RETURNING id'),
(3, 'WITH p (id, klient_id, email) AS (VALUES (?::integer, ?::integer, ?::text))
     UPDATE oem.email t SET klient_id = NULLIF(p.klient_id, -1), email = p.email FROM p WHERE t.id = p.id'),
(4, 'DELETE FROM oem.email WHERE id = ?::integer'),
(5, 'SELECT id, klient_id, email FROM oem.email WHERE klient_id = ?::integer ORDER BY id');

INSERT INTO queries_oem.cls_funkcja (id, query) VALUES
(1, 'SELECT id, nazwa FROM oem.funkcja WHERE id = ?::integer'),
(2, 'INSERT INTO oem.funkcja (nazwa) VALUES (?) RETURNING id'),
(3, 'WITH p (id, nazwa) AS (VALUES (?::integer, ?::text))
     UPDATE oem.funkcja t SET nazwa = p.nazwa FROM p WHERE t.id = p.id'),
(4, 'DELETE FROM oem.funkcja WHERE id = ?::integer'),
(5, 'SELECT id, nazwa FROM oem.funkcja ORDER BY nazwa, id');

INSERT INTO queries_oem.cls_gatunek (id, query) VALUES
(1, 'SELECT id, nazwa, nazwa_ang, nazwa_niem, norma_wykonania, stop_id FROM oem.gatunek WHERE id = ?::integer'),
(2, 'INSERT INTO oem.gatunek (nazwa, nazwa_ang, nazwa_niem, norma_wykonania, stop_id)
     VALUES (?, ?, ?, ?, NULLIF(?::text, ''null'')::integer) RETURNING id'),
(3, 'WITH p (id, nazwa, nazwa_ang, nazwa_niem, norma_wykonania, stop_id) AS
       (VALUES (?::integer, ?::text, ?::text, ?::text, ?::text, NULLIF(?::text, ''null'')::integer))
     UPDATE oem.gatunek t SET nazwa = p.nazwa, nazwa_ang = p.nazwa_ang, nazwa_niem = p.nazwa_niem,
       norma_wykonania = p.norma_wykonania, stop_id = p.stop_id FROM p WHERE t.id = p.id'),
(4, 'DELETE FROM oem.gatunek WHERE id = ?::integer'),
(5, 'SELECT id, nazwa, nazwa_ang, nazwa_niem, norma_wykonania, stop_id FROM oem.gatunek ORDER BY nazwa, id');

INSERT INTO queries_oem.cls_grupa_maszyny (id, query) VALUES
(1, 'SELECT id, nazwa FROM oem.grupa_maszyny WHERE id = ?::integer'),
(2, 'INSERT INTO oem.grupa_maszyny (nazwa) VALUES (?) RETURNING id'),
(3, 'WITH p (id, nazwa) AS (VALUES (?::integer, ?::text))
     UPDATE oem.grupa_maszyny t SET nazwa = p.nazwa FROM p WHERE t.id = p.id'),
(4, 'DELETE FROM oem.grupa_maszyny WHERE id = ?::integer'),
(5, 'SELECT id, nazwa FROM oem.grupa_maszyny ORDER BY nazwa, id');

INSERT INTO queries_oem.cls_jednostka_miary (id, query) VALUES
(1, 'SELECT id, jednostka FROM oem.jednostka_miary WHERE id = ?::integer'),
(2, 'INSERT INTO oem.jednostka_miary (jednostka) VALUES (?) RETURNING id'),
(3, 'WITH p (id, jednostka) AS (VALUES (?::integer, ?::text))
     UPDATE oem.jednostka_miary t SET jednostka = p.jednostka FROM p WHERE t.id = p.id'),
(4, 'DELETE FROM oem.jednostka_miary WHERE id = ?::integer'),
(5, 'SELECT id, jednostka FROM oem.jednostka_miary ORDER BY jednostka, id');

INSERT INTO queries_oem.cls_magazyn (id, query) VALUES
(1, 'SELECT id, nazwa FROM oem.magazyn WHERE id = ?::integer'),
(2, 'INSERT INTO oem.magazyn (nazwa) VALUES (?) RETURNING id'),
(3, 'WITH p (id, nazwa) AS (VALUES (?::integer, ?::text))
     UPDATE oem.magazyn t SET nazwa = p.nazwa FROM p WHERE t.id = p.id'),
(4, 'DELETE FROM oem.magazyn WHERE id = ?::integer'),
(5, 'SELECT id, nazwa FROM oem.magazyn ORDER BY nazwa, id');

INSERT INTO queries_oem.cls_maszyna (id, query) VALUES
(1, 'SELECT id, numer, nazwa, opis, wydluzenie_1, wydluzenie_2, grupa_maszyny_id, ilosc_kamieni
     FROM oem.maszyna WHERE id = ?::integer'),
(2, 'INSERT INTO oem.maszyna (numer, nazwa, opis, wydluzenie_1, wydluzenie_2, grupa_maszyny_id, ilosc_kamieni)
     VALUES (?::integer, ?, ?, liczba(?::text), liczba(?::text), NULLIF(?::integer, -1), ?::integer)
     RETURNING id'),
(3, 'WITH p (id, numer, nazwa, opis, wydluzenie_1, wydluzenie_2, grupa_maszyny_id, ilosc_kamieni) AS
       (VALUES (?::integer, ?::integer, ?::text, ?::text, liczba(?::text), liczba(?::text),
                NULLIF(?::integer, -1), ?::integer))
     UPDATE oem.maszyna t SET numer = p.numer, nazwa = p.nazwa, opis = p.opis, wydluzenie_1 = p.wydluzenie_1,
       wydluzenie_2 = p.wydluzenie_2, grupa_maszyny_id = p.grupa_maszyny_id, ilosc_kamieni = p.ilosc_kamieni
     FROM p WHERE t.id = p.id'),
(4, 'DELETE FROM oem.maszyna WHERE id = ?::integer'),
(5, 'SELECT id, numer, nazwa, opis, wydluzenie_1, wydluzenie_2, grupa_maszyny_id, ilosc_kamieni
     FROM oem.maszyna ORDER BY numer, id');

-- The list (clsMaterial.PobierzWszystkieGatunki) gives each material with the name of its grade.
INSERT INTO queries_oem.cls_material (id, query) VALUES
(1, 'SELECT id, gatunek_id, dostawca_id, data_utworzenia, wymiar, wytop, wytrzymalosc, wydluzenie, ilosc, cena, waluta_id
     FROM oem.material WHERE id = ?::integer'),
(2, 'INSERT INTO oem.material (gatunek_id, dostawca_id, data_utworzenia, wymiar, wytop, wytrzymalosc, wydluzenie,
       ilosc, cena, waluta_id)
     VALUES (NULLIF(?::integer, -1), NULLIF(?::text, ''null'')::integer, NULLIF(?::timestamp, ''0001-01-01''), liczba(?::text), ?,
       liczba(?::text), liczba(?::text), liczba(?::text), liczba(?::text),
       NULLIF(?::text, ''null'')::integer)
     RETURNING id'),
(3, 'WITH p (id, gatunek_id, dostawca_id, data_utworzenia, wymiar, wytop, wytrzymalosc, wydluzenie, ilosc, cena,
       waluta_id) AS
       (VALUES (?::integer, NULLIF(?::integer, -1), NULLIF(?::text, ''null'')::integer, NULLIF(?::timestamp, ''0001-01-01''),
                liczba(?::text), ?::text, liczba(?::text), liczba(?::text), liczba(?::text),
                liczba(?::text), NULLIF(?::text, ''null'')::integer))
     UPDATE oem.material t SET gatunek_id = p.gatunek_id, dostawca_id = p.dostawca_id,
       data_utworzenia = p.data_utworzenia, wymiar = p.wymiar, wytop = p.wytop, wytrzymalosc = p.wytrzymalosc,
       wydluzenie = p.wydluzenie, ilosc = p.ilosc, cena = p.cena, waluta_id = p.waluta_id
     FROM p WHERE t.id = p.id'),
(4, 'DELETE FROM oem.material WHERE id = ?::integer'),
(5, 'SELECT m.id, m.gatunek_id, g.nazwa AS gatunek, m.dostawca_id, m.data_utworzenia, m.wymiar, m.wytop,
       m.wytrzymalosc, m.wydluzenie, m.ilosc, m.cena, m.waluta_id
     FROM oem.material m LEFT JOIN oem.gatunek g ON g.id = m.gatunek_id ORDER BY m.id');

INSERT INTO queries_oem.cls_pakowanie (id, query) VALUES
(1, 'SELECT id, nazwa, cena, waga FROM oem.pakowanie WHERE id = ?::integer'),
(2, 'INSERT INTO oem.pakowanie (nazwa, cena, waga)
     VALUES (?, liczba(NULLIF(?::text, '''')), liczba(NULLIF(?::text, ''''))) RETURNING id'),
(3, 'WITH p (id, nazwa, cena, waga) AS
       (VALUES (?::integer, ?::text, liczba(NULLIF(?::text, '''')), liczba(NULLIF(?::text, ''''))))
     UPDATE oem.pakowanie t SET nazwa = p.nazwa, cena = p.cena, waga = p.waga FROM p WHERE t.id = p.id'),
(4, 'DELETE FROM oem.pakowanie WHERE id = ?::integer'),
(5, 'SELECT id, nazwa, cena, waga FROM oem.pakowanie ORDER BY nazwa, id');

INSERT INTO queries_oem.cls_pierwiastek (id, query) VALUES
(1, 'SELECT id, nazwa FROM oem.pierwiastek WHERE id = ?::integer'),
(2, 'INSERT INTO oem.pierwiastek (nazwa) VALUES (?) RETURNING id'),
(3, 'WITH p (id, nazwa) AS (VALUES (?::integer, ?::text))
     UPDATE oem.pierwiastek t SET nazwa = p.nazwa FROM p WHERE t.id = p.id'),
(4, 'DELETE FROM oem.pierwiastek WHERE id = ?::integer');

INSERT INTO queries_oem.cls_sklad (id, query) VALUES
(1, 'SELECT id, stop_id, pierwiastek_id FROM oem.sklad WHERE id = ?::integer'),
(2, 'INSERT INTO oem.sklad (stop_id, pierwiastek_id) VALUES (NULLIF(?::integer, -1), NULLIF(?::integer, -1)) RETURNING id'),
(3, 'WITH p (id, stop_id, pierwiastek_id) AS (VALUES (?::integer, NULLIF(?::integer, -1), NULLIF(?::integer, -1)))
     UPDATE oem.sklad t SET stop_id = p.stop_id, pierwiastek_id = p.pierwiastek_id FROM p WHERE t.id = p.id'),
(4, 'DELETE FROM oem.sklad WHERE id = ?::integer');

INSERT INTO queries_oem.cls_sklad_chemiczny (id, query) VALUES
(1, 'SELECT id, wartosc, sklad_id, material_id FROM oem.sklad_chemiczny WHERE id = ?::integer'),
(2, 'INSERT INTO oem.sklad_chemiczny (wartosc, sklad_id, material_id)
     VALUES (?, NULLIF(?::integer, -1), NULLIF(?::integer, -1)) RETURNING id'),
(3, 'WITH p (id, wartosc, sklad_id, material_id) AS
       (VALUES (?::integer, ?::text, NULLIF(?::integer, -1), NULLIF(?::integer, -1)))
     UPDATE oem.sklad_chemiczny t SET wartosc = p.wartosc, sklad_id = p.sklad_id, material_id = p.material_id
     FROM p WHERE t.id = p.id'),
(4, 'DELETE FROM oem.sklad_chemiczny WHERE id = ?::integer');

INSERT INTO queries_oem.cls_sposob_wysylki_oferty (id, query) VALUES
(1, 'SELECT id, nazwa FROM oem.sposob_wysylki_oferty WHERE id = ?::integer'),
(2, 'INSERT INTO oem.sposob_wysylki_oferty (nazwa) VALUES (?) RETURNING id'),
(3, 'WITH p (id, nazwa) AS (VALUES (?::integer, ?::text))
     UPDATE oem.sposob_wysylki_oferty t SET nazwa = p.nazwa FROM p WHERE t.id = p.id'),
(4, 'DELETE FROM oem.sposob_wysylki_oferty WHERE id = ?::integer'),
(5, 'SELECT id, nazwa FROM oem.sposob_wysylki_oferty ORDER BY nazwa, id');

INSERT INTO queries_oem.cls_sposob_zamowienia (id, query) VALUES
(1, 'SELECT id, nazwa FROM oem.sposob_zamowienia WHERE id = ?::integer'),
(2, 'INSERT INTO oem.sposob_zamowienia (nazwa) VALUES (?) RETURNING id'),
(3, 'WITH p (id, nazwa) AS (VALUES (?::integer, ?::text))
     UPDATE oem.sposob_zamowienia t SET nazwa = p.nazwa FROM p WHERE t.id = p.id'),
(4, 'DELETE FROM oem.sposob_zamowienia WHERE id = ?::integer'),
(5, 'SELECT id, nazwa FROM oem.sposob_zamowienia ORDER BY nazwa, id');

INSERT INTO queries_oem.cls_status (id, query) VALUES
(1, 'SELECT id, nazwa FROM oem.status WHERE id = ?::integer'),
(2, 'INSERT INTO oem.status (nazwa) VALUES (?) RETURNING id'),
(3, 'WITH p (id, nazwa) AS (VALUES (?::integer, ?::text))
     UPDATE oem.status t SET nazwa = p.nazwa FROM p WHERE t.id = p.id'),
(4, 'DELETE FROM oem.status WHERE id = ?::integer'),
(5, 'SELECT id, nazwa FROM oem.status ORDER BY nazwa, id');

INSERT INTO queries_oem.cls_status_oferty (id, query) VALUES
(1, 'SELECT id, nazwa FROM oem.status_oferty WHERE id = ?::integer'),
(2, 'INSERT INTO oem.status_oferty (nazwa) VALUES (?) RETURNING id'),
(3, 'WITH p (id, nazwa) AS (VALUES (?::integer, ?::text))
     UPDATE oem.status_oferty t SET nazwa = p.nazwa FROM p WHERE t.id = p.id'),
(4, 'DELETE FROM oem.status_oferty WHERE id = ?::integer'),
(5, 'SELECT id, nazwa FROM oem.status_oferty ORDER BY nazwa, id');

INSERT INTO queries_oem.cls_status_wysylki (id, query) VALUES
(1, 'SELECT id, nazwa FROM oem.status_wysylki WHERE id = ?::integer'),
(2, 'INSERT INTO oem.status_wysylki (nazwa) VALUES (?) RETURNING id'),
(3, 'WITH p (id, nazwa) AS (VALUES (?::integer, ?::text))
     UPDATE oem.status_wysylki t SET nazwa = p.nazwa FROM p WHERE t.id = p.id'),
(4, 'DELETE FROM oem.status_wysylki WHERE id = ?::integer'),
(5, 'SELECT id, nazwa FROM oem.status_wysylki ORDER BY nazwa, id');

INSERT INTO queries_oem.cls_stop (id, query) VALUES
(1, 'SELECT id, nazwa FROM oem.stop WHERE id = ?::integer'),
(2, 'INSERT INTO oem.stop (nazwa) VALUES (?) RETURNING id'),
(3, 'WITH p (id, nazwa) AS (VALUES (?::integer, ?::text))
     UPDATE oem.stop t SET nazwa = p.nazwa FROM p WHERE t.id = p.id'),
(4, 'DELETE FROM oem.stop WHERE id = ?::integer'),
(5, 'SELECT id, nazwa FROM oem.stop ORDER BY nazwa, id');

INSERT INTO queries_oem.cls_uwagi_oferty (id, query) VALUES
(1, 'SELECT id, oferta_id, informacje FROM oem.uwagi_oferty WHERE id = ?::integer'),
(2, 'INSERT INTO oem.uwagi_oferty (oferta_id, informacje) VALUES (NULLIF(?::integer, -1), ?) RETURNING id'),
(3, 'WITH p (id, oferta_id, informacje) AS (VALUES (?::integer, NULLIF(?::integer, -1), ?::text))
     UPDATE oem.uwagi_oferty t SET oferta_id = p.oferta_id, informacje = p.informacje FROM p WHERE t.id = p.id'),
(4, 'DELETE FROM oem.uwagi_oferty WHERE id = ?::integer');

INSERT INTO queries_oem.cls_waluta (id, query) VALUES
(1, 'SELECT id, nazwa FROM oem.waluta WHERE id = ?::integer'),
(2, 'INSERT INTO oem.waluta (nazwa) VALUES (?) RETURNING id'),
(3, 'WITH p (id, nazwa) AS (VALUES (?::integer, ?::text))
     UPDATE oem.waluta t SET nazwa = p.nazwa FROM p WHERE t.id = p.id'),
(4, 'DELETE FROM oem.waluta WHERE id = ?::integer'),
(5, 'SELECT id, nazwa FROM oem.waluta ORDER BY nazwa, id');

INSERT INTO queries_oem.cls_wlasciwosci_mechaniczne (id, query) VALUES
(1, 'SELECT id, swiadectwo_id, drut_id, sila, wytrzymalosc, procent FROM oem.wlasciwosci_mechaniczne
     WHERE id = ?::integer'),
(2, 'INSERT INTO oem.wlasciwosci_mechaniczne (swiadectwo_id, drut_id, sila, wytrzymalosc, procent)
     VALUES (NULLIF(?::integer, -1), NULLIF(?::integer, -1), liczba(NULLIF(?::text, '''')),
       liczba(NULLIF(?::text, '''')), liczba(NULLIF(?::text, '''')))
     RETURNING id'),
(3, 'WITH p (id, swiadectwo_id, drut_id, sila, wytrzymalosc, procent) AS
       (VALUES (?::integer, NULLIF(?::integer, -1), NULLIF(?::integer, -1), liczba(NULLIF(?::text, '''')),
                liczba(NULLIF(?::text, '''')), liczba(NULLIF(?::text, ''''))))
     UPDATE oem.wlasciwosci_mechaniczne t SET swiadectwo_id = p.swiadectwo_id, drut_id = p.drut_id, sila = p.sila,
       wytrzymalosc = p.wytrzymalosc, procent = p.procent
     FROM p WHERE t.id = p.id'),
(4, 'DELETE FROM oem.wlasciwosci_mechaniczne WHERE id = ?::integer');

INSERT INTO queries_oem.cls_firma_kurierska (id, query) VALUES
(1, 'SELECT id, nazwa FROM oem.firma_kurierska WHERE id = ?::integer'),
(2, 'INSERT INTO oem.firma_kurierska (nazwa) VALUES (?) RETURNING id'),
(3, 'WITH p (id, nazwa) AS (VALUES (?::integer, ?::text))
     UPDATE oem.firma_kurierska t SET nazwa = p.nazwa FROM p WHERE t.id = p.id'),
(4, 'DELETE FROM oem.firma_kurierska WHERE id = ?::integer'),
(5, 'SELECT id, nazwa FROM oem.firma_kurierska ORDER BY nazwa, id');

-- The list leaves out the password.
INSERT INTO queries_oem.cls_pracownik (id, query) VALUES
(1, 'SELECT id, numer, imie, nazwisko, login, haslo, aktywny FROM oem.pracownik WHERE id = ?::integer'),
(2, 'INSERT INTO oem.pracownik (numer, imie, nazwisko, login, haslo, aktywny)
     VALUES (NULLIF(?::text, '''')::integer, ?, ?, ?, ?, ?::boolean) RETURNING id'),
(3, 'WITH p (id, numer, imie, nazwisko, login, haslo, aktywny) AS
       (VALUES (?::integer, NULLIF(?::text, '''')::integer, ?::text, ?::text, ?::text, ?::text, ?::boolean))
     UPDATE oem.pracownik t SET numer = p.numer, imie = p.imie, nazwisko = p.nazwisko, login = p.login,
       haslo = p.haslo, aktywny = p.aktywny
     FROM p WHERE t.id = p.id'),
(4, 'DELETE FROM oem.pracownik WHERE id = ?::integer'),
(5, 'SELECT id, numer, imie, nazwisko, login, aktywny FROM oem.pracownik ORDER BY nazwisko, imie, id');

INSERT INTO queries_oem.cls_uprawnienia (id, query) VALUES
(1, 'SELECT id, pracownik_id, funkcja_id, wyzn_modyfikacji, wyzn_odczytu FROM oem.uprawnienia WHERE id = ?::integer'),
(2, 'INSERT INTO oem.uprawnienia (pracownik_id, funkcja_id, wyzn_modyfikacji, wyzn_odczytu)
     VALUES (NULLIF(?::integer, -1), NULLIF(?::integer, -1), ?::boolean, ?::boolean) RETURNING id'),
(3, 'WITH p (id, pracownik_id, funkcja_id, wyzn_modyfikacji, wyzn_odczytu) AS
       (VALUES (?::integer, NULLIF(?::integer, -1), NULLIF(?::integer, -1), ?::boolean, ?::boolean))
     UPDATE oem.uprawnienia t SET pracownik_id = p.pracownik_id, funkcja_id = p.funkcja_id,
       wyzn_modyfikacji = p.wyzn_modyfikacji, wyzn_odczytu = p.wyzn_odczytu
     FROM p WHERE t.id = p.id'),
(4, 'DELETE FROM oem.uprawnienia WHERE id = ?::integer');
