-- Stored queries of the LorraBex production tracking classes (clsTrDrut, clsTrKontrola,
-- clsTrMaszynaPozycjiSchematu, clsTrMaterialProdukcyjny, clsTrOpcje, clsTrOpcjePoprawy,
-- clsTrOpcjePozycjiSchematu, clsTrPozycjeSchematu, clsTrPozycjeZlecenia, clsTrRodzic, clsTrSchemat,
-- clsTrWydrukSchematu, clsTrZlecenie, clsTrZwickUstawienie) on the tracking tables.
-- Row id = query number: 1 load by id, 2 insert (RETURNING id), 3 update, 4 delete, 5 list.
-- The ? markers take the values in the order the class calls AddParameter. The updates send the
-- id first, so they name their values in a VALUES list (p) and update FROM it.
-- The classes keep "no value" as -1 in id fields, and in number fields held as text as the marker
-- they start with and load NULL back into ("" in clsTrDrut, clsTrSchemat, clsTrRodzic; "-1" in
-- clsTrMaterialProdukcyjny; "null" in clsTrPozycjeSchematu; "null", "" or "-1" in clsTrKontrola), so
-- the texts store those markers as NULL; numbers held as text go through liczba()
-- (10_query_store.sql), which takes a decimal comma as well as a point. A date sent as text through
-- CStr and left unset (Date.MinValue) gives 00:00:00, stored as NULL (clsTrZlecenie,
-- clsTrMaterialProdukcyjny); one sent as a Date and left unset (clsTrDrut, clsTrKontrola) is stored
-- as NULL as well. A change date held as text (DataZmiany) arrives as NULL or quoted
-- ('...'), and loads as text, yyyy-mm-dd hh:mi:ss.

INSERT INTO queries_tracking.cls_drut (id, query) VALUES
(1, 'SELECT id, data_utworzenia, pozycje_schematu_id, pracownik_id, maszyna_id, pakowanie_id, wymiar_min,
       wymiar_max, uwagi, opcja_id, parametr_maszyny
     FROM tracking.drut WHERE id = ?::integer'),
(2, 'INSERT INTO tracking.drut (data_utworzenia, pozycje_schematu_id, pracownik_id, maszyna_id, pakowanie_id,
       wymiar_min, wymiar_max, uwagi, opcja_id, parametr_maszyny)
     VALUES (NULLIF(?::timestamp, ''0001-01-01''), NULLIF(?::integer, -1), NULLIF(?::integer, -1), NULLIF(?::integer, -1),
       NULLIF(?::integer, -1), liczba(NULLIF(?::text, '''')), liczba(NULLIF(?::text, '''')),
       ?, NULLIF(?::integer, -1), liczba(NULLIF(?::text, ''''))) RETURNING id'),
(3, 'WITH p (id, data_utworzenia, pozycje_schematu_id, pracownik_id, maszyna_id, pakowanie_id, wymiar_min,
       wymiar_max, uwagi, opcja_id, parametr_maszyny) AS
       (VALUES (?::integer, NULLIF(?::timestamp, ''0001-01-01''), NULLIF(?::integer, -1), NULLIF(?::integer, -1), NULLIF(?::integer, -1),
         NULLIF(?::integer, -1), liczba(NULLIF(?::text, '''')), liczba(NULLIF(?::text, '''')),
         ?::text, NULLIF(?::integer, -1), liczba(NULLIF(?::text, ''''))))
     UPDATE tracking.drut t SET data_utworzenia = p.data_utworzenia, pozycje_schematu_id = p.pozycje_schematu_id,
       pracownik_id = p.pracownik_id, maszyna_id = p.maszyna_id, pakowanie_id = p.pakowanie_id,
       wymiar_min = p.wymiar_min, wymiar_max = p.wymiar_max, uwagi = p.uwagi, opcja_id = p.opcja_id,
       parametr_maszyny = p.parametr_maszyny FROM p WHERE t.id = p.id'),
(4, 'DELETE FROM tracking.drut WHERE id = ?::integer');

INSERT INTO queries_tracking.cls_kontrola (id, query) VALUES
(1, 'SELECT id, drut_id, wymiar_min, wymiar_max, ilosc, pracownik_id, pakowanie_id, opcja_id, data_utworzenia,
       uwagi, zwick_ustawienie_id, zwick_pomiar, zwick_sila, zwick_procent_wydluzenia, zwick_wytrzymalosc,
       kto_zatwierdzil_pracownik_id
     FROM tracking.kontrola WHERE id = ?::integer'),
(2, 'INSERT INTO tracking.kontrola (drut_id, wymiar_min, wymiar_max, ilosc, pracownik_id, pakowanie_id, opcja_id,
       data_utworzenia, uwagi, zwick_ustawienie_id, zwick_pomiar, zwick_sila, zwick_procent_wydluzenia,
       zwick_wytrzymalosc, kto_zatwierdzil_pracownik_id)
     VALUES (NULLIF(?::integer, -1), liczba(NULLIF(NULLIF(NULLIF(?::text, ''null''), ''''), ''-1'')),
       liczba(NULLIF(NULLIF(NULLIF(?::text, ''null''), ''''), ''-1'')),
       liczba(NULLIF(NULLIF(NULLIF(?::text, ''null''), ''''), ''-1'')),
       NULLIF(?::integer, -1), NULLIF(NULLIF(?::text, ''null''), '''')::integer, NULLIF(?::integer, -1),
       NULLIF(?::timestamp, ''0001-01-01''), ?, NULLIF(NULLIF(?::text, ''null''), '''')::integer,
       liczba(NULLIF(NULLIF(?::text, ''null''), '''')), liczba(NULLIF(NULLIF(?::text, ''null''), '''')),
       liczba(NULLIF(NULLIF(?::text, ''null''), '''')), liczba(NULLIF(NULLIF(?::text, ''null''), '''')),
       NULLIF(NULLIF(?::text, ''null''), '''')::integer) RETURNING id'),
(3, 'WITH p (id, drut_id, wymiar_min, wymiar_max, ilosc, pracownik_id, pakowanie_id, opcja_id, data_utworzenia,
       uwagi, zwick_ustawienie_id, zwick_pomiar, zwick_sila, zwick_procent_wydluzenia, zwick_wytrzymalosc,
       kto_zatwierdzil_pracownik_id) AS
       (VALUES (?::integer, NULLIF(?::integer, -1), liczba(NULLIF(NULLIF(NULLIF(?::text, ''null''), ''''), ''-1'')),
         liczba(NULLIF(NULLIF(NULLIF(?::text, ''null''), ''''), ''-1'')),
         liczba(NULLIF(NULLIF(NULLIF(?::text, ''null''), ''''), ''-1'')),
         NULLIF(?::integer, -1), NULLIF(NULLIF(?::text, ''null''), '''')::integer, NULLIF(?::integer, -1),
         NULLIF(?::timestamp, ''0001-01-01''), ?::text, NULLIF(NULLIF(?::text, ''null''), '''')::integer,
         liczba(NULLIF(NULLIF(?::text, ''null''), '''')), liczba(NULLIF(NULLIF(?::text, ''null''), '''')),
         liczba(NULLIF(NULLIF(?::text, ''null''), '''')), liczba(NULLIF(NULLIF(?::text, ''null''), '''')),
         NULLIF(NULLIF(?::text, ''null''), '''')::integer))
     UPDATE tracking.kontrola t SET drut_id = p.drut_id, wymiar_min = p.wymiar_min, wymiar_max = p.wymiar_max,
       ilosc = p.ilosc, pracownik_id = p.pracownik_id, pakowanie_id = p.pakowanie_id, opcja_id = p.opcja_id,
       data_utworzenia = p.data_utworzenia, uwagi = p.uwagi, zwick_ustawienie_id = p.zwick_ustawienie_id,
       zwick_pomiar = p.zwick_pomiar, zwick_sila = p.zwick_sila, zwick_procent_wydluzenia = p.zwick_procent_wydluzenia,
       zwick_wytrzymalosc = p.zwick_wytrzymalosc, kto_zatwierdzil_pracownik_id = p.kto_zatwierdzil_pracownik_id
     FROM p WHERE t.id = p.id'),
(4, 'DELETE FROM tracking.kontrola WHERE id = ?::integer');

INSERT INTO queries_tracking.cls_maszyna_pozycji_schematu (id, query) VALUES
(1, 'SELECT id, pozycje_schematu_id, maszyna_id, szereg FROM tracking.maszyna_pozycji_schematu WHERE id = ?::integer'),
(2, 'INSERT INTO tracking.maszyna_pozycji_schematu (pozycje_schematu_id, maszyna_id, szereg)
     VALUES (NULLIF(?::integer, -1), NULLIF(?::integer, -1), ?::boolean) RETURNING id'),
(3, 'WITH p (id, pozycje_schematu_id, maszyna_id, szereg) AS
       (VALUES (?::integer, NULLIF(?::integer, -1), NULLIF(?::integer, -1), ?::boolean))
     UPDATE tracking.maszyna_pozycji_schematu t SET pozycje_schematu_id = p.pozycje_schematu_id,
       maszyna_id = p.maszyna_id, szereg = p.szereg FROM p WHERE t.id = p.id'),
(4, 'DELETE FROM tracking.maszyna_pozycji_schematu WHERE id = ?::integer');

INSERT INTO queries_tracking.cls_material_produkcyjny (id, query) VALUES
(1, 'SELECT id, schemat_id, wymiar_min, wymiar_max, ilosc, pracownik_id, pakowanie_id, material_id,
       data_utworzenia, wytrzymalosc
     FROM tracking.material_produkcyjny WHERE id = ?::integer'),
(2, 'INSERT INTO tracking.material_produkcyjny (schemat_id, wymiar_min, wymiar_max, ilosc, pracownik_id,
       pakowanie_id, material_id, data_utworzenia, wytrzymalosc)
     VALUES (NULLIF(?::integer, -1), liczba(NULLIF(?::text, ''-1'')), liczba(NULLIF(?::text, ''-1'')),
       liczba(NULLIF(?::text, ''-1'')), NULLIF(?::integer, -1), NULLIF(?::integer, -1),
       NULLIF(?::integer, -1), NULLIF(?::text, ''00:00:00'')::timestamp, liczba(NULLIF(?::text, ''-1'')))
     RETURNING id'),
(3, 'WITH p (id, schemat_id, wymiar_min, wymiar_max, ilosc, pracownik_id, pakowanie_id, material_id,
       data_utworzenia, wytrzymalosc) AS
       (VALUES (?::integer, NULLIF(?::integer, -1), liczba(NULLIF(?::text, ''-1'')),
         liczba(NULLIF(?::text, ''-1'')), liczba(NULLIF(?::text, ''-1'')), NULLIF(?::integer, -1),
         NULLIF(?::integer, -1), NULLIF(?::integer, -1), NULLIF(?::text, ''00:00:00'')::timestamp,
         liczba(NULLIF(?::text, ''-1''))))
     UPDATE tracking.material_produkcyjny t SET schemat_id = p.schemat_id, wymiar_min = p.wymiar_min,
       wymiar_max = p.wymiar_max, ilosc = p.ilosc, pracownik_id = p.pracownik_id, pakowanie_id = p.pakowanie_id,
       material_id = p.material_id, data_utworzenia = p.data_utworzenia, wytrzymalosc = p.wytrzymalosc
     FROM p WHERE t.id = p.id'),
(4, 'DELETE FROM tracking.material_produkcyjny WHERE id = ?::integer');

INSERT INTO queries_tracking.cls_opcja (id, query) VALUES
(1, 'SELECT id, nazwa FROM tracking.opcja WHERE id = ?::integer'),
(2, 'INSERT INTO tracking.opcja (nazwa) VALUES (?) RETURNING id'),
(3, 'WITH p (id, nazwa) AS (VALUES (?::integer, ?::text))
     UPDATE tracking.opcja t SET nazwa = p.nazwa FROM p WHERE t.id = p.id'),
(4, 'DELETE FROM tracking.opcja WHERE id = ?::integer'),
(5, 'SELECT id, nazwa FROM tracking.opcja ORDER BY nazwa, id');

INSERT INTO queries_tracking.cls_opcje_poprawy (id, query) VALUES
(1, 'SELECT id, nazwa FROM tracking.opcje_poprawy WHERE id = ?::integer'),
(2, 'INSERT INTO tracking.opcje_poprawy (nazwa) VALUES (?) RETURNING id'),
(3, 'WITH p (id, nazwa) AS (VALUES (?::integer, ?::text))
     UPDATE tracking.opcje_poprawy t SET nazwa = p.nazwa FROM p WHERE t.id = p.id'),
(4, 'DELETE FROM tracking.opcje_poprawy WHERE id = ?::integer'),
(5, 'SELECT id, nazwa FROM tracking.opcje_poprawy ORDER BY nazwa, id');

INSERT INTO queries_tracking.cls_opcja_pozycji_schematu (id, query) VALUES
(1, 'SELECT id, nazwa FROM tracking.opcja_pozycji_schematu WHERE id = ?::integer'),
(2, 'INSERT INTO tracking.opcja_pozycji_schematu (nazwa) VALUES (?) RETURNING id'),
(3, 'WITH p (id, nazwa) AS (VALUES (?::integer, ?::text))
     UPDATE tracking.opcja_pozycji_schematu t SET nazwa = p.nazwa FROM p WHERE t.id = p.id'),
(4, 'DELETE FROM tracking.opcja_pozycji_schematu WHERE id = ?::integer'),
(5, 'SELECT id, nazwa FROM tracking.opcja_pozycji_schematu ORDER BY nazwa, id');

INSERT INTO queries_tracking.cls_zwick_ustawienie (id, query) VALUES
(1, 'SELECT id, nazwa FROM tracking.zwick_ustawienie WHERE id = ?::integer'),
(2, 'INSERT INTO tracking.zwick_ustawienie (nazwa) VALUES (?) RETURNING id'),
(3, 'WITH p (id, nazwa) AS (VALUES (?::integer, ?::text))
     UPDATE tracking.zwick_ustawienie t SET nazwa = p.nazwa FROM p WHERE t.id = p.id'),
(4, 'DELETE FROM tracking.zwick_ustawienie WHERE id = ?::integer'),
(5, 'SELECT id, nazwa FROM tracking.zwick_ustawienie ORDER BY nazwa, id');

-- The insert takes its values in another order than the update (pracownik and pakowanie before
-- the sizes), as the class sends them.
INSERT INTO queries_tracking.cls_pozycje_schematu (id, query) VALUES
(1, 'SELECT id, schemat_id, wymiar_wejsciowy, wymiar_koncowy, pracownik_id, pakowanie_id, uwagi, grupa_maszyny_id,
       opcja_pozycji_schematu_id, status_id
     FROM tracking.pozycje_schematu WHERE id = ?::integer'),
(2, 'INSERT INTO tracking.pozycje_schematu (schemat_id, pracownik_id, pakowanie_id, wymiar_wejsciowy, wymiar_koncowy,
       uwagi, grupa_maszyny_id, opcja_pozycji_schematu_id, status_id)
     VALUES (NULLIF(?::integer, -1), NULLIF(?::text, ''null'')::integer, NULLIF(?::text, ''null'')::integer,
       liczba(NULLIF(?::text, ''null'')), liczba(NULLIF(?::text, ''null'')), ?,
       NULLIF(?::text, ''null'')::integer, NULLIF(?::integer, -1), NULLIF(?::integer, -1)) RETURNING id'),
(3, 'WITH p (id, schemat_id, wymiar_wejsciowy, wymiar_koncowy, pracownik_id, pakowanie_id, uwagi, grupa_maszyny_id,
       opcja_pozycji_schematu_id, status_id) AS
       (VALUES (?::integer, NULLIF(?::integer, -1), liczba(NULLIF(?::text, ''null'')),
         liczba(NULLIF(?::text, ''null'')), NULLIF(?::text, ''null'')::integer,
         NULLIF(?::text, ''null'')::integer, ?::text, NULLIF(?::text, ''null'')::integer, NULLIF(?::integer, -1),
         NULLIF(?::integer, -1)))
     UPDATE tracking.pozycje_schematu t SET schemat_id = p.schemat_id, wymiar_wejsciowy = p.wymiar_wejsciowy,
       wymiar_koncowy = p.wymiar_koncowy, pracownik_id = p.pracownik_id, pakowanie_id = p.pakowanie_id,
       uwagi = p.uwagi, grupa_maszyny_id = p.grupa_maszyny_id,
       opcja_pozycji_schematu_id = p.opcja_pozycji_schematu_id, status_id = p.status_id
     FROM p WHERE t.id = p.id'),
(4, 'DELETE FROM tracking.pozycje_schematu WHERE id = ?::integer');

-- The update sends the id twice (first, and again after pakowanie_id); the second is not used.
INSERT INTO queries_tracking.cls_pozycje_zlecenia (id, query) VALUES
(1, 'SELECT id, oem_id, zlecenie_id, gatunek_id, wymiar, swiadectwo, tol_dolna, tol_gorna, wydluzenie,
       wytrzymalosc_min, ilosc, jednostka_miary_id, uwagi, wytrzymalosc_max, pakowanie_id, powierzony_material,
       magazyn_id, status_id, to_char(data_zmiany, ''YYYY-MM-DD HH24:MI:SS'') AS data_zmiany
     FROM tracking.pozycje_zlecenia WHERE id = ?::integer'),
(2, 'INSERT INTO tracking.pozycje_zlecenia (oem_id, zlecenie_id, gatunek_id, wymiar, swiadectwo, tol_dolna,
       tol_gorna, wydluzenie, wytrzymalosc_min, ilosc, jednostka_miary_id, uwagi, wytrzymalosc_max, pakowanie_id,
       powierzony_material, magazyn_id, status_id, data_zmiany)
     VALUES (NULLIF(?::integer, -1), NULLIF(?::integer, -1), NULLIF(?::integer, -1), ?, ?::boolean, ?, ?, ?, ?, ?,
       NULLIF(?::integer, -1), ?, ?, NULLIF(?::integer, -1), ?::boolean, NULLIF(?::integer, -1),
       NULLIF(?::integer, -1), NULLIF(btrim(?::text, chr(39)), ''NULL'')::timestamp) RETURNING id'),
(3, 'WITH p (id, oem_id, zlecenie_id, gatunek_id, wymiar, swiadectwo, tol_dolna, tol_gorna, wydluzenie,
       wytrzymalosc_min, ilosc, jednostka_miary_id, uwagi, wytrzymalosc_max, pakowanie_id, id_ponownie,
       powierzony_material, magazyn_id, status_id, data_zmiany) AS
       (VALUES (?::integer, NULLIF(?::integer, -1), NULLIF(?::integer, -1), NULLIF(?::integer, -1), ?::text,
         ?::boolean, ?::text, ?::text, ?::text, ?::text, ?::text, NULLIF(?::integer, -1), ?::text, ?::text,
         NULLIF(?::integer, -1), ?::integer, ?::boolean, NULLIF(?::integer, -1), NULLIF(?::integer, -1),
         NULLIF(btrim(?::text, chr(39)), ''NULL'')::timestamp))
     UPDATE tracking.pozycje_zlecenia t SET oem_id = p.oem_id, zlecenie_id = p.zlecenie_id,
       gatunek_id = p.gatunek_id, wymiar = p.wymiar, swiadectwo = p.swiadectwo, tol_dolna = p.tol_dolna,
       tol_gorna = p.tol_gorna, wydluzenie = p.wydluzenie, wytrzymalosc_min = p.wytrzymalosc_min, ilosc = p.ilosc,
       jednostka_miary_id = p.jednostka_miary_id, uwagi = p.uwagi, wytrzymalosc_max = p.wytrzymalosc_max,
       pakowanie_id = p.pakowanie_id, powierzony_material = p.powierzony_material, magazyn_id = p.magazyn_id,
       status_id = p.status_id, data_zmiany = p.data_zmiany
     FROM p WHERE t.id = p.id'),
(4, 'DELETE FROM tracking.pozycje_zlecenia WHERE id = ?::integer');

INSERT INTO queries_tracking.cls_rodzic (id, query) VALUES
(1, 'SELECT id, drut_id, drut_rodzic_id, wyzn_material_produkcyjny, waga FROM tracking.rodzic WHERE id = ?::integer'),
(2, 'INSERT INTO tracking.rodzic (drut_id, drut_rodzic_id, wyzn_material_produkcyjny, waga)
     VALUES (NULLIF(?::integer, -1), NULLIF(?::integer, -1), ?::boolean, liczba(NULLIF(?::text, '''')))
     RETURNING id'),
(3, 'WITH p (id, drut_id, drut_rodzic_id, wyzn_material_produkcyjny, waga) AS
       (VALUES (?::integer, NULLIF(?::integer, -1), NULLIF(?::integer, -1), ?::boolean,
         liczba(NULLIF(?::text, ''''))))
     UPDATE tracking.rodzic t SET drut_id = p.drut_id, drut_rodzic_id = p.drut_rodzic_id,
       wyzn_material_produkcyjny = p.wyzn_material_produkcyjny, waga = p.waga FROM p WHERE t.id = p.id'),
(4, 'DELETE FROM tracking.rodzic WHERE id = ?::integer');

INSERT INTO queries_tracking.cls_schemat (id, query) VALUES
(1, 'SELECT id, pozycje_zlecenia_id, pracownik_id, data_utworzenia, uwagi, ilosc, pracownik_zmiany_id,
       to_char(data_zmiany, ''YYYY-MM-DD HH24:MI:SS'') AS data_zmiany
     FROM tracking.schemat WHERE id = ?::integer'),
(2, 'INSERT INTO tracking.schemat (pozycje_zlecenia_id, pracownik_id, data_utworzenia, uwagi, ilosc,
       pracownik_zmiany_id, data_zmiany)
     VALUES (NULLIF(?::integer, -1), NULLIF(?::integer, -1), ?::timestamp, ?, liczba(NULLIF(?::text, '''')),
       NULLIF(?::integer, -1), NULLIF(btrim(?::text, chr(39)), ''NULL'')::timestamp) RETURNING id'),
(3, 'WITH p (id, pozycje_zlecenia_id, pracownik_id, data_utworzenia, uwagi, ilosc, pracownik_zmiany_id,
       data_zmiany) AS
       (VALUES (?::integer, NULLIF(?::integer, -1), NULLIF(?::integer, -1), ?::timestamp, ?::text,
         liczba(NULLIF(?::text, '''')), NULLIF(?::integer, -1),
         NULLIF(btrim(?::text, chr(39)), ''NULL'')::timestamp))
     UPDATE tracking.schemat t SET pozycje_zlecenia_id = p.pozycje_zlecenia_id, pracownik_id = p.pracownik_id,
       data_utworzenia = p.data_utworzenia, uwagi = p.uwagi, ilosc = p.ilosc,
       pracownik_zmiany_id = p.pracownik_zmiany_id, data_zmiany = p.data_zmiany FROM p WHERE t.id = p.id'),
(4, 'DELETE FROM tracking.schemat WHERE id = ?::integer');

INSERT INTO queries_tracking.cls_zlecenie (id, query) VALUES
(1, 'SELECT id, oem_id, numer, termin, klient_id, uwagi, data_zamowienia, status_id,
       to_char(data_zmiany, ''YYYY-MM-DD HH24:MI:SS'') AS data_zmiany
     FROM tracking.zlecenie WHERE id = ?::integer'),
(2, 'INSERT INTO tracking.zlecenie (oem_id, numer, termin, klient_id, uwagi, data_zamowienia, status_id, data_zmiany)
     VALUES (NULLIF(?::integer, -1), ?, NULLIF(?::text, ''00:00:00'')::timestamp, NULLIF(?::integer, -1), ?,
       NULLIF(?::text, ''00:00:00'')::timestamp, NULLIF(?::integer, -1),
       NULLIF(btrim(?::text, chr(39)), ''NULL'')::timestamp) RETURNING id'),
(3, 'WITH p (id, oem_id, numer, termin, klient_id, uwagi, data_zamowienia, status_id, data_zmiany) AS
       (VALUES (?::integer, NULLIF(?::integer, -1), ?::text, NULLIF(?::text, ''00:00:00'')::timestamp,
         NULLIF(?::integer, -1), ?::text, NULLIF(?::text, ''00:00:00'')::timestamp, NULLIF(?::integer, -1),
         NULLIF(btrim(?::text, chr(39)), ''NULL'')::timestamp))
     UPDATE tracking.zlecenie t SET oem_id = p.oem_id, numer = p.numer, termin = p.termin, klient_id = p.klient_id,
       uwagi = p.uwagi, data_zamowienia = p.data_zamowienia, status_id = p.status_id, data_zmiany = p.data_zmiany
     FROM p WHERE t.id = p.id'),
(4, 'DELETE FROM tracking.zlecenie WHERE id = ?::integer');

-- Print staging: 1 copies the scheme with the given id, one row per scheme position (one row
-- without position values for a scheme that has none), with its order line, order and client,
-- into tracking.tmp_wydruku_schematu under a new key and returns that key (no row for an unknown
-- scheme); the machines of a position are listed in one text. 2 removes the rows of a key.
INSERT INTO queries_tracking.cls_tmp_wydruku_schematu (id, query) VALUES
(1, 'WITH k AS (SELECT gen_random_uuid()::text AS klucz),
     w AS (
       INSERT INTO tracking.tmp_wydruku_schematu (klucz, klient, termin_realizacji, id_pozycji_zlecenia,
         gatunek_materialu, magazyn, material_powierzony, wymiar, ilosc, jednostka, tol_dolna, tol_gorna,
         wytrzymalosc_min, wytrzymalosc_max, wydluzenie, pakowanie_pozycja_zlecenia, uwagi_pozycja_zlecenia,
         id_schematu_produkcji, uwagi_schematu_produkcji, ilosc_schematu_produkcji, id_pozycji_schematu,
         grupa_maszyny, maszyna, wymiar_wejsciowy, wymiar_koncowy, pakowanie, pracownik, uwagi_pozycji_schematu)
       SELECT k.klucz, kl.nazwa_skrocona, z.termin, pz.id, g.nazwa, mg.nazwa, pz.powierzony_material, pz.wymiar,
         pz.ilosc, jm.jednostka, pz.tol_dolna, pz.tol_gorna, pz.wytrzymalosc_min, pz.wytrzymalosc_max,
         pz.wydluzenie, pkz.nazwa, pz.uwagi, s.id, s.uwagi, s.ilosc, ps.id, gm.nazwa, m.nazwy,
         ps.wymiar_wejsciowy, ps.wymiar_koncowy, pk.nazwa, concat_ws('' '', pr.imie, pr.nazwisko), ps.uwagi
       FROM k
         JOIN tracking.schemat s ON s.id = ?::integer
         LEFT JOIN tracking.pozycje_zlecenia pz ON pz.id = s.pozycje_zlecenia_id
         LEFT JOIN tracking.zlecenie z ON z.id = pz.zlecenie_id
         LEFT JOIN oem.klient kl ON kl.id = z.klient_id
         LEFT JOIN oem.gatunek g ON g.id = pz.gatunek_id
         LEFT JOIN oem.magazyn mg ON mg.id = pz.magazyn_id
         LEFT JOIN oem.jednostka_miary jm ON jm.id = pz.jednostka_miary_id
         LEFT JOIN oem.pakowanie pkz ON pkz.id = pz.pakowanie_id
         LEFT JOIN tracking.pozycje_schematu ps ON ps.schemat_id = s.id
         LEFT JOIN oem.grupa_maszyny gm ON gm.id = ps.grupa_maszyny_id
         LEFT JOIN oem.pakowanie pk ON pk.id = ps.pakowanie_id
         LEFT JOIN oem.pracownik pr ON pr.id = ps.pracownik_id
         LEFT JOIN LATERAL (SELECT string_agg(ma.nazwa, '', '' ORDER BY mps.id) AS nazwy
                            FROM tracking.maszyna_pozycji_schematu mps JOIN oem.maszyna ma ON ma.id = mps.maszyna_id
                            WHERE mps.pozycje_schematu_id = ps.id) m ON true
       ORDER BY ps.id
       RETURNING klucz)
     SELECT DISTINCT klucz FROM w'),
(2, 'DELETE FROM tracking.tmp_wydruku_schematu WHERE klucz = ?::text');
