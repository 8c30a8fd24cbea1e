-- Schema tracking: production tracking (orders taken over from oem, production schemes, their
-- positions, wires, inspections). Tables, columns and sequences as GalneRia's mappings in
-- GalneRia/src/Mappings/Tracking give them; LorraBex's clsTr* classes work on the same tables
-- through queries_tracking. Every id takes its default from the sequence that the mapping names,
-- so NHibernate (nextval before insert) and LorraBex (INSERT ... RETURNING id) share one counter.
-- Loaded after 01_schema_oem.sql: the references to oem.* need those tables.

CREATE SCHEMA tracking;

-- Dictionaries

CREATE SEQUENCE tracking.opcja_id_seq;
CREATE TABLE tracking.opcja (
    id integer PRIMARY KEY DEFAULT nextval('tracking.opcja_id_seq'),
    nazwa text
);

CREATE SEQUENCE tracking.opcje_poprawy_id_seq;
CREATE TABLE tracking.opcje_poprawy (
    id integer PRIMARY KEY DEFAULT nextval('tracking.opcje_poprawy_id_seq'),
    nazwa text
);

CREATE SEQUENCE tracking.opcja_pozycji_schematu_id_seq;
CREATE TABLE tracking.opcja_pozycji_schematu (
    id integer PRIMARY KEY DEFAULT nextval('tracking.opcja_pozycji_schematu_id_seq'),
    nazwa text
);

CREATE SEQUENCE tracking.zwick_ustawienie_id_seq;
CREATE TABLE tracking.zwick_ustawienie (
    id integer PRIMARY KEY DEFAULT nextval('tracking.zwick_ustawienie_id_seq'),
    nazwa text
);

-- Orders and their lines (oem_id links each to its oem counterpart)

CREATE SEQUENCE tracking.zlecenie_id_seq;
CREATE TABLE tracking.zlecenie (
    id integer PRIMARY KEY DEFAULT nextval('tracking.zlecenie_id_seq'),
    numer text,
    termin timestamp,
    uwagi text,
    data_zamowienia timestamp,
    data_zmiany timestamp,
    oem_id integer REFERENCES oem.zlecenie,
    klient_id integer REFERENCES oem.klient,
    status_id integer REFERENCES oem.status
);

-- The scheme sequence: PozycjaZleceniaMap draws the ids of order lines from schemat_id_seq too.
CREATE SEQUENCE tracking.schemat_id_seq;

CREATE TABLE tracking.pozycje_zlecenia (
    id integer PRIMARY KEY DEFAULT nextval('tracking.schemat_id_seq'),
    wymiar text,
    swiadectwo boolean,
    tol_dolna text,
    tol_gorna text,
    wydluzenie text,
    wytrzymalosc_min text,
    wytrzymalosc_max text,
    ilosc text,
    uwagi text,
    powierzony_material boolean,
    data_zmiany timestamp,
    oem_id integer REFERENCES oem.pozycje_zlecenia,
    zlecenie_id integer REFERENCES tracking.zlecenie,
    gatunek_id integer REFERENCES oem.gatunek,
    jednostka_miary_id integer REFERENCES oem.jednostka_miary,
    pakowanie_id integer REFERENCES oem.pakowanie,
    magazyn_id integer REFERENCES oem.magazyn,
    status_id integer REFERENCES oem.status
);

-- Production schemes, their positions and the machines of a position

CREATE TABLE tracking.schemat (
    id integer PRIMARY KEY DEFAULT nextval('tracking.schemat_id_seq'),
    data_utworzenia timestamp,
    uwagi text,
    ilosc double precision,
    data_zmiany timestamp,
    pozycje_zlecenia_id integer REFERENCES tracking.pozycje_zlecenia,
    pracownik_id integer REFERENCES oem.pracownik,
    pracownik_zmiany_id integer REFERENCES oem.pracownik
);

CREATE SEQUENCE tracking.pozycje_schematu_id_seq;
CREATE TABLE tracking.pozycje_schematu (
    id integer PRIMARY KEY DEFAULT nextval('tracking.pozycje_schematu_id_seq'),
    wymiar_wejsciowy double precision,
    wymiar_koncowy double precision,
    uwagi text,
    schemat_id integer REFERENCES tracking.schemat,
    pracownik_id integer REFERENCES oem.pracownik,
    pakowanie_id integer REFERENCES oem.pakowanie,
    grupa_maszyny_id integer REFERENCES oem.grupa_maszyny,
    opcja_pozycji_schematu_id integer REFERENCES tracking.opcja_pozycji_schematu,
    status_id integer REFERENCES oem.status
);

-- maszyna_id holds a machine (LorraBex's clsTrMaszynaPozycjiSchematu.MaszynaId), so it refers to
-- oem.maszyna.
CREATE SEQUENCE tracking.maszyna_pozycji_schematu_id_seq;
CREATE TABLE tracking.maszyna_pozycji_schematu (
    id integer PRIMARY KEY DEFAULT nextval('tracking.maszyna_pozycji_schematu_id_seq'),
    szereg boolean,
    pozycje_schematu_id integer REFERENCES tracking.pozycje_schematu,
    maszyna_id integer REFERENCES oem.maszyna
);

CREATE SEQUENCE tracking.material_produkcyjny_id_seq;
CREATE TABLE tracking.material_produkcyjny (
    id integer PRIMARY KEY DEFAULT nextval('tracking.material_produkcyjny_id_seq'),
    wymiar_min double precision,
    wymiar_max double precision,
    ilosc double precision,
    wytrzymalosc double precision,
    data_utworzenia timestamp,
    schemat_id integer REFERENCES tracking.schemat,
    pracownik_id integer REFERENCES oem.pracownik,
    pakowanie_id integer REFERENCES oem.pakowanie,
    material_id integer REFERENCES oem.material
);

-- Wires made on a scheme position, their parents and inspections

CREATE SEQUENCE tracking.drut_id_seq;
CREATE TABLE tracking.drut (
    id integer PRIMARY KEY DEFAULT nextval('tracking.drut_id_seq'),
    data_utworzenia timestamp,
    wymiar_min double precision,
    wymiar_max double precision,
    uwagi text,
    parametr_maszyny double precision,
    pozycje_schematu_id integer REFERENCES tracking.pozycje_schematu,
    pracownik_id integer REFERENCES oem.pracownik,
    maszyna_id integer REFERENCES oem.maszyna,
    pakowanie_id integer REFERENCES oem.pakowanie,
    opcja_id integer REFERENCES tracking.opcja
);

-- drut_id is the wire made, drut_rodzic_id the parent it was made from. RodzicMap allows a
-- drut_rodzic_id with no tracking.drut row (NotFound.Ignore reads it as null), so that column
-- carries no foreign key.
CREATE SEQUENCE tracking.rodzic_id_seq;
CREATE TABLE tracking.rodzic (
    id integer PRIMARY KEY DEFAULT nextval('tracking.rodzic_id_seq'),
    wyzn_material_produkcyjny boolean,
    waga double precision,
    drut_id integer REFERENCES tracking.drut,
    drut_rodzic_id integer
);

CREATE SEQUENCE tracking.kontrola_id_seq;
CREATE TABLE tracking.kontrola (
    id integer PRIMARY KEY DEFAULT nextval('tracking.kontrola_id_seq'),
    wymiar_min double precision,
    wymiar_max double precision,
    ilosc double precision,
    data_utworzenia timestamp,
    uwagi text,
    zwick_pomiar double precision,
    zwick_sila double precision,
    zwick_procent_wydluzenia double precision,
    zwick_wytrzymalosc double precision,
    drut_id integer REFERENCES tracking.drut,
    pakowanie_id integer REFERENCES oem.pakowanie,
    opcja_id integer REFERENCES tracking.opcja,
    pracownik_id integer REFERENCES oem.pracownik,
    zwick_ustawienie_id integer REFERENCES tracking.zwick_ustawienie,
    kto_zatwierdzil_pracownik_id integer REFERENCES oem.pracownik
);

CREATE SEQUENCE tracking.statystyki_pracownicy_id_seq;
CREATE TABLE tracking.statystyki_pracownicy (
    id integer PRIMARY KEY DEFAULT nextval('tracking.statystyki_pracownicy_id_seq'),
    wartosc double precision,
    pracownik_id integer REFERENCES oem.pracownik
);

-- Print staging (LorraBex only: clsTrWydrukSchematu through queries_tracking.cls_tmp_wydruku_schematu).
-- One flat row per position of a tracking scheme to print, with values copied in (no references);
-- the rows of one print job share klucz, which the caller gets back and later removes. The columns
-- are those of oem.tmp_wydruku_schematu (the TmpWydrukSchematu entity), and so is its id counter.
CREATE TABLE tracking.tmp_wydruku_schematu (LIKE oem.tmp_wydruku_schematu INCLUDING ALL);

-- The oem tables whose wire reference points here (DrutWyslanyMap, WlasciwosciMechaniczneMap);
-- 01_schema_oem.sql leaves these keys to this file, as tracking.drut did not exist there yet.
ALTER TABLE oem.drut_wyslany ADD FOREIGN KEY (drut_id) REFERENCES tracking.drut;
ALTER TABLE oem.wlasciwosci_mechaniczne ADD FOREIGN KEY (drut_id) REFERENCES tracking.drut;

-- end of tracking schema
