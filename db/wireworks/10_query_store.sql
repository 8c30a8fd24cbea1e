-- The query store: the SQL texts that the record classes run through clsSqlRunner(db, schema,
-- table, number, handler). One table per name that the code passes; row id = query number.
CREATE SCHEMA queries_oem;
CREATE SCHEMA queries_tracking;

-- A number that a record class holds as text made in the current culture (CStr): "12,5" under
-- pl-PL reads as 12.5, as "12.5" does under the invariant culture.
CREATE FUNCTION liczba(text) RETURNS double precision LANGUAGE sql IMMUTABLE
    AS $$ SELECT replace($1, ',', '.')::double precision $$;

CREATE TABLE queries_oem.cls_email (id integer PRIMARY KEY, query text NOT NULL);
CREATE TABLE queries_oem.cls_firma_kurierska (id integer PRIMARY KEY, query text NOT NULL);
CREATE TABLE queries_oem.cls_funkcja (id integer PRIMARY KEY, query text NOT NULL);
CREATE TABLE queries_oem.cls_gatunek (id integer PRIMARY KEY, query text NOT NULL);
CREATE TABLE queries_oem.cls_grupa_maszyny (id integer PRIMARY KEY, query text NOT NULL);
CREATE TABLE queries_oem.cls_jednostka_miary (id integer PRIMARY KEY, query text NOT NULL);
CREATE TABLE queries_oem.cls_klient (id integer PRIMARY KEY, query text NOT NULL);
CREATE TABLE queries_oem.cls_magazyn (id integer PRIMARY KEY, query text NOT NULL);
CREATE TABLE queries_oem.cls_maszyna (id integer PRIMARY KEY, query text NOT NULL);
CREATE TABLE queries_oem.cls_material (id integer PRIMARY KEY, query text NOT NULL);
CREATE TABLE queries_oem.cls_oferta (id integer PRIMARY KEY, query text NOT NULL);
CREATE TABLE queries_oem.cls_oferta_adres_email (id integer PRIMARY KEY, query text NOT NULL);
CREATE TABLE queries_oem.cls_paczki_wysylki (id integer PRIMARY KEY, query text NOT NULL);
CREATE TABLE queries_oem.cls_pakowanie (id integer PRIMARY KEY, query text NOT NULL);
CREATE TABLE queries_oem.cls_pierwiastek (id integer PRIMARY KEY, query text NOT NULL);
CREATE TABLE queries_oem.cls_potwierdzenie_oferty (id integer PRIMARY KEY, query text NOT NULL);
CREATE TABLE queries_oem.cls_potwierdzenie_zlecenia (id integer PRIMARY KEY, query text NOT NULL);
CREATE TABLE queries_oem.cls_pozycje_oferty (id integer PRIMARY KEY, query text NOT NULL);
CREATE TABLE queries_oem.cls_pozycje_schematu_produkcji (id integer PRIMARY KEY, query text NOT NULL);
CREATE TABLE queries_oem.cls_pozycje_wysylki (id integer PRIMARY KEY, query text NOT NULL);
CREATE TABLE queries_oem.cls_pozycje_zlecenia (id integer PRIMARY KEY, query text NOT NULL);
CREATE TABLE queries_oem.cls_pracownik (id integer PRIMARY KEY, query text NOT NULL);
CREATE TABLE queries_oem.cls_sklad (id integer PRIMARY KEY, query text NOT NULL);
CREATE TABLE queries_oem.cls_sklad_chemiczny (id integer PRIMARY KEY, query text NOT NULL);
CREATE TABLE queries_oem.cls_sposob_wysylki_oferty (id integer PRIMARY KEY, query text NOT NULL);
CREATE TABLE queries_oem.cls_sposob_zamowienia (id integer PRIMARY KEY, query text NOT NULL);
CREATE TABLE queries_oem.cls_status (id integer PRIMARY KEY, query text NOT NULL);
CREATE TABLE queries_oem.cls_status_oferty (id integer PRIMARY KEY, query text NOT NULL);
CREATE TABLE queries_oem.cls_status_wysylki (id integer PRIMARY KEY, query text NOT NULL);
CREATE TABLE queries_oem.cls_stop (id integer PRIMARY KEY, query text NOT NULL);
CREATE TABLE queries_oem.cls_swiadectwo (id integer PRIMARY KEY, query text NOT NULL);
CREATE TABLE queries_oem.cls_swiadectwo_sklad_chemiczny (id integer PRIMARY KEY, query text NOT NULL);
CREATE TABLE queries_oem.cls_tmp_wydruku_schematu (id integer PRIMARY KEY, query text NOT NULL);
CREATE TABLE queries_oem.cls_tmp_wydruku_specyfikacji (id integer PRIMARY KEY, query text NOT NULL);
CREATE TABLE queries_oem.cls_uprawnienia (id integer PRIMARY KEY, query text NOT NULL);
CREATE TABLE queries_oem.cls_uwagi_oferty (id integer PRIMARY KEY, query text NOT NULL);
CREATE TABLE queries_oem.cls_waluta (id integer PRIMARY KEY, query text NOT NULL);
CREATE TABLE queries_oem.cls_wlasciwosci_mechaniczne (id integer PRIMARY KEY, query text NOT NULL);
CREATE TABLE queries_oem.cls_wysylka (id integer PRIMARY KEY, query text NOT NULL);
CREATE TABLE queries_oem.cls_wysylka_oferty (id integer PRIMARY KEY, query text NOT NULL);
CREATE TABLE queries_tracking.cls_drut (id integer PRIMARY KEY, query text NOT NULL);
CREATE TABLE queries_tracking.cls_kontrola (id integer PRIMARY KEY, query text NOT NULL);
CREATE TABLE queries_tracking.cls_maszyna_pozycji_schematu (id integer PRIMARY KEY, query text NOT NULL);
CREATE TABLE queries_tracking.cls_material_produkcyjny (id integer PRIMARY KEY, query text NOT NULL);
CREATE TABLE queries_tracking.cls_opcja (id integer PRIMARY KEY, query text NOT NULL);
CREATE TABLE queries_tracking.cls_opcja_pozycji_schematu (id integer PRIMARY KEY, query text NOT NULL);
CREATE TABLE queries_tracking.cls_opcje_poprawy (id integer PRIMARY KEY, query text NOT NULL);
CREATE TABLE queries_tracking.cls_pozycje_schematu (id integer PRIMARY KEY, query text NOT NULL);
CREATE TABLE queries_tracking.cls_pozycje_zlecenia (id integer PRIMARY KEY, query text NOT NULL);
CREATE TABLE queries_tracking.cls_rodzic (id integer PRIMARY KEY, query text NOT NULL);
CREATE TABLE queries_tracking.cls_schemat (id integer PRIMARY KEY, query text NOT NULL);
CREATE TABLE queries_tracking.cls_tmp_wydruku_schematu (id integer PRIMARY KEY, query text NOT NULL);
CREATE TABLE queries_tracking.cls_zlecenie (id integer PRIMARY KEY, query text NOT NULL);
CREATE TABLE queries_tracking.cls_zwick_ustawienie (id integer PRIMARY KEY, query text NOT NULL);
