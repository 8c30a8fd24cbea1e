-- Schema oem: offers, orders, shipments, certificates and the dictionaries they use.
-- Tables, columns and sequences as GalneRia's mappings in GalneRia/src/Mappings/OEM give them
-- (a reference without a column name gives <property>_id, a one-to-many key the owning class name
-- plus _id); LorraBex's cls* classes (not clsTr*) work on the same tables through queries_oem and
-- add the columns and tables that only they use (marked below). Every generated id takes its
-- default from the sequence that the mapping names, so NHibernate (nextval before insert) and
-- LorraBex (INSERT ... RETURNING id) share one counter. Some mappings name a sequence that is not
-- called after their own table; those are kept as the mapping gives them.
-- The tracking, locks, supply_orders and storage schemas load after this file and may reference
-- these tables; oem.drut_wyslany.drut_id and oem.wlasciwosci_mechaniczne.drut_id point at
-- tracking.drut, which does not exist yet here, so they carry no foreign key in this file.

CREATE SCHEMA oem;

-- Dictionaries

CREATE SEQUENCE oem.status_id_seq;
CREATE TABLE oem.status (
    id integer PRIMARY KEY DEFAULT nextval('oem.status_id_seq'),
    nazwa text
);

CREATE SEQUENCE oem.status_oferty_id_seq;
CREATE TABLE oem.status_oferty (
    id integer PRIMARY KEY DEFAULT nextval('oem.status_oferty_id_seq'),
    nazwa text
);

CREATE SEQUENCE oem.status_wysylki_id_seq;
CREATE TABLE oem.status_wysylki (
    id integer PRIMARY KEY DEFAULT nextval('oem.status_wysylki_id_seq'),
    nazwa text
);

-- SposobZamowieniaMap draws its ids from rodzaj_zmowienia_id_seq.
CREATE SEQUENCE oem.rodzaj_zmowienia_id_seq;
CREATE TABLE oem.sposob_zamowienia (
    id integer PRIMARY KEY DEFAULT nextval('oem.rodzaj_zmowienia_id_seq'),
    nazwa text
);

CREATE SEQUENCE oem.sposob_wysylki_oferty_id_seq;
CREATE TABLE oem.sposob_wysylki_oferty (
    id integer PRIMARY KEY DEFAULT nextval('oem.sposob_wysylki_oferty_id_seq'),
    nazwa text
);

CREATE SEQUENCE oem.forma_platnosci_id_seq;
CREATE TABLE oem.forma_platnosci (
    id integer PRIMARY KEY DEFAULT nextval('oem.forma_platnosci_id_seq'),
    nazwa_pol text,
    nazwa_ang text,
    liczba_dni integer
);

CREATE SEQUENCE oem.waluta_id_seq;
CREATE TABLE oem.waluta (
    id integer PRIMARY KEY DEFAULT nextval('oem.waluta_id_seq'),
    nazwa text
);

CREATE SEQUENCE oem.jednostka_miary_id_seq;
CREATE TABLE oem.jednostka_miary (
    id integer PRIMARY KEY DEFAULT nextval('oem.jednostka_miary_id_seq'),
    jednostka text
);

CREATE SEQUENCE oem.magazyn_id_seq;
CREATE TABLE oem.magazyn (
    id integer PRIMARY KEY DEFAULT nextval('oem.magazyn_id_seq'),
    nazwa text
);

CREATE SEQUENCE oem.pakowanie_id_seq;
CREATE TABLE oem.pakowanie (
    id integer PRIMARY KEY DEFAULT nextval('oem.pakowanie_id_seq'),
    nazwa text,
    cena double precision,
    waga double precision
);

CREATE SEQUENCE oem.firma_kurierska_id_seq;
CREATE TABLE oem.firma_kurierska (
    id integer PRIMARY KEY DEFAULT nextval('oem.firma_kurierska_id_seq'),
    nazwa text
);

CREATE SEQUENCE oem.funkcja_id_seq;
CREATE TABLE oem.funkcja (
    id integer PRIMARY KEY DEFAULT nextval('oem.funkcja_id_seq'),
    nazwa text
);

CREATE SEQUENCE oem.pierwiastek_id_seq;
CREATE TABLE oem.pierwiastek (
    id integer PRIMARY KEY DEFAULT nextval('oem.pierwiastek_id_seq'),
    nazwa text
);

CREATE SEQUENCE oem.dostawca_id_seq;
CREATE TABLE oem.dostawca (
    id integer PRIMARY KEY DEFAULT nextval('oem.dostawca_id_seq'),
    nazwa_firmy text
);

CREATE SEQUENCE oem.grupa_maszyny_id_seq;
CREATE TABLE oem.grupa_maszyny (
    id integer PRIMARY KEY DEFAULT nextval('oem.grupa_maszyny_id_seq'),
    nazwa text
);

CREATE SEQUENCE oem.maszyna_id_seq;
CREATE TABLE oem.maszyna (
    id integer PRIMARY KEY DEFAULT nextval('oem.maszyna_id_seq'),
    numer integer,
    nazwa text,
    opis text,
    wydluzenie_1 double precision,
    wydluzenie_2 double precision,
    ilosc_kamieni integer,
    grupa_maszyny_id integer REFERENCES oem.grupa_maszyny
);

-- Alloys, grades, norms and materials

CREATE SEQUENCE oem.stop_id_seq;
CREATE TABLE oem.stop (
    id integer PRIMARY KEY DEFAULT nextval('oem.stop_id_seq'),
    nazwa text
);

-- A composition entry: one element of one alloy.
CREATE SEQUENCE oem.sklad_id_seq;
CREATE TABLE oem.sklad (
    id integer PRIMARY KEY DEFAULT nextval('oem.sklad_id_seq'),
    stop_id integer REFERENCES oem.stop,
    pierwiastek_id integer REFERENCES oem.pierwiastek
);

-- GatunekMap draws its ids from material_ogolnie_id_seq.
CREATE SEQUENCE oem.material_ogolnie_id_seq;
CREATE TABLE oem.gatunek (
    id integer PRIMARY KEY DEFAULT nextval('oem.material_ogolnie_id_seq'),
    nazwa text,
    nazwa_ang text,
    nazwa_niem text,
    norma_wykonania text,
    vat numeric,
    stop_id integer REFERENCES oem.stop
);

CREATE SEQUENCE oem.norma_id_seq;
CREATE TABLE oem.norma (
    id integer PRIMARY KEY DEFAULT nextval('oem.norma_id_seq'),
    nazwa text
);

CREATE SEQUENCE oem.norma_gatunek_asoc_id_seq;
CREATE TABLE oem.norma_gatunek_asoc (
    id integer PRIMARY KEY DEFAULT nextval('oem.norma_gatunek_asoc_id_seq'),
    norma_id integer REFERENCES oem.norma,
    gatunek_id integer REFERENCES oem.gatunek
);

CREATE SEQUENCE oem.norma_gatunek_tolerancja_srednicy_id_seq;
CREATE TABLE oem.norma_gatunek_tolerancja_srednicy (
    id integer PRIMARY KEY DEFAULT nextval('oem.norma_gatunek_tolerancja_srednicy_id_seq'),
    srednica_minimalna numeric,
    srednica_maksymalna numeric,
    tolerancja_dolna numeric,
    tolerancja_gorna numeric,
    norma_gatunek_asoc_id integer REFERENCES oem.norma_gatunek_asoc
);

CREATE SEQUENCE oem.norma_gatunek_zakres_wytrzymalosci_id_seq;
CREATE TABLE oem.norma_gatunek_zakres_wytrzymalosci (
    id integer PRIMARY KEY DEFAULT nextval('oem.norma_gatunek_zakres_wytrzymalosci_id_seq'),
    srednica_minimalna numeric,
    srednica_maksymalna numeric,
    wytrzymalosc_minimalna numeric,
    wytrzymalosc_maksymalna numeric,
    norma_gatunek_asoc_id integer REFERENCES oem.norma_gatunek_asoc
);

CREATE SEQUENCE oem.material_id_seq;
CREATE TABLE oem.material (
    id integer PRIMARY KEY DEFAULT nextval('oem.material_id_seq'),
    data_utworzenia timestamp,
    wymiar double precision,
    wytop text,
    wytrzymalosc double precision,
    wydluzenie double precision,
    ilosc double precision,
    cena double precision,
    gatunek_id integer REFERENCES oem.gatunek,
    dostawca_id integer REFERENCES oem.dostawca,
    waluta_id integer REFERENCES oem.waluta
);

-- SkladChemicznyMap draws its ids from the sequence of oem.swiadectwo_sklad_chemiczny.
CREATE SEQUENCE oem.swiadectwo_sklad_chemiczny_id_seq;
CREATE TABLE oem.sklad_chemiczny (
    id integer PRIMARY KEY DEFAULT nextval('oem.swiadectwo_sklad_chemiczny_id_seq'),
    wartosc text,
    sklad_id integer REFERENCES oem.sklad,
    material_id integer REFERENCES oem.material
);

-- A melt's id is a text that the caller assigns (MeltMap sets no generator).
CREATE TABLE oem.melt (
    id text PRIMARY KEY,
    note text,
    created_time timestamp,
    modified_time timestamp,
    gatunek_id integer REFERENCES oem.gatunek
);

CREATE SEQUENCE oem.melt_chemical_composition_id_seq;
CREATE TABLE oem.melt_chemical_composition (
    id integer PRIMARY KEY DEFAULT nextval('oem.melt_chemical_composition_id_seq'),
    element_amount text,
    created_time timestamp,
    modified_time timestamp,
    element_id integer REFERENCES oem.pierwiastek,
    melt_id text REFERENCES oem.melt
);

-- Employees and their permissions

CREATE SEQUENCE oem.pracownik_id_seq;
CREATE TABLE oem.pracownik (
    id integer PRIMARY KEY DEFAULT nextval('oem.pracownik_id_seq'),
    numer integer,
    imie text,
    nazwisko text,
    login text,
    haslo text,
    aktywny boolean
);

-- One row per employee and function (Pracownik.Uprawnienia is a map keyed by funkcja_id).
CREATE SEQUENCE oem.uprawnienia_id_seq;
CREATE TABLE oem.uprawnienia (
    id integer PRIMARY KEY DEFAULT nextval('oem.uprawnienia_id_seq'),
    wyzn_modyfikacji boolean,
    wyzn_odczytu boolean,
    pracownik_id integer REFERENCES oem.pracownik,
    funkcja_id integer REFERENCES oem.funkcja
);

-- Clients, their e-mail and shipping addresses

CREATE SEQUENCE oem.klient_id_seq;
CREATE TABLE oem.klient (
    id integer PRIMARY KEY DEFAULT nextval('oem.klient_id_seq'),
    nazwa_pelna text,
    nazwa_skrocona text,
    ulica text,
    numer text,
    kod_pocztowy text,
    miejscowosc text,
    kraj text,
    telefon text,
    e_mail text,
    nip text,
    etykieta text,
    wysylka text,
    termin_platnosci text,
    uwagi text
);

CREATE SEQUENCE oem.email_id_seq;
CREATE TABLE oem.email (
    id integer PRIMARY KEY DEFAULT nextval('oem.email_id_seq'),
    email text,
    klient_id integer REFERENCES oem.klient
);

CREATE SEQUENCE oem.adres_wysylki_id_seq;
CREATE TABLE oem.adres_wysylki (
    id integer PRIMARY KEY DEFAULT nextval('oem.adres_wysylki_id_seq'),
    nazwa_skrocona text,
    ulica text,
    numer text,
    kod_pocztowy text,
    miejscowosc text,
    kraj text,
    telefon text,
    e_mail text,
    klient_id integer REFERENCES oem.klient
);

-- Orders

-- oferta_id is a plain value (ZlecenieMap maps it as a property, not a reference).
CREATE SEQUENCE oem.zlecenie_id_seq;
CREATE TABLE oem.zlecenie (
    id integer PRIMARY KEY DEFAULT nextval('oem.zlecenie_id_seq'),
    numer text,
    data_utworzenia timestamp,
    data_zamowienia timestamp,
    termin timestamp,
    uwagi text,
    tracking integer,
    numer_zamowienia_klienta text,
    opis_zakonczenia text,
    oferta_id integer,
    pracownik_id integer REFERENCES oem.pracownik,
    klient_id integer REFERENCES oem.klient,
    status_id integer REFERENCES oem.status,
    sposob_zamowienia_id integer REFERENCES oem.sposob_zamowienia,
    adres_wysylki_id integer REFERENCES oem.adres_wysylki,
    status_wysylki_id integer REFERENCES oem.status_wysylki,
    domyslna_forma_platnosci_id integer REFERENCES oem.forma_platnosci
);

CREATE SEQUENCE oem.pozycje_zlecenia_id_seq;
CREATE TABLE oem.pozycje_zlecenia (
    id integer PRIMARY KEY DEFAULT nextval('oem.pozycje_zlecenia_id_seq'),
    numer_pozycji integer,
    wymiar text,
    swiadectwo boolean,
    tol_dolna text,
    tol_gorna text,
    wydluzenie text,
    wytrzymalosc_min text,
    ilosc text,
    uwagi text,
    stan_zlecenia text,
    cena double precision,
    wytrzymalosc_max text,
    powierzony_material boolean,
    cena_opakowania boolean,
    zlecenie_id integer REFERENCES oem.zlecenie,
    gatunek_id integer REFERENCES oem.gatunek,
    jednostka_miary_id integer REFERENCES oem.jednostka_miary,
    pakowanie_id integer REFERENCES oem.pakowanie,
    waluta_id integer REFERENCES oem.waluta,
    magazyn_id integer REFERENCES oem.magazyn
);

CREATE SEQUENCE oem.potwierdzenie_zlecenia_id_seq;
CREATE TABLE oem.potwierdzenie_zlecenia (
    id integer PRIMARY KEY DEFAULT nextval('oem.potwierdzenie_zlecenia_id_seq'),
    informacje text,
    zlecenie_id integer REFERENCES oem.zlecenie
);

-- Offers

-- potwierdzenie_id is a plain value (OfertaMap maps it as a property, not a reference).
CREATE SEQUENCE oem.oferta_id_seq;
CREATE TABLE oem.oferta (
    id integer PRIMARY KEY DEFAULT nextval('oem.oferta_id_seq'),
    data_oferty timestamp,
    data_waznosci timestamp,
    uwagi text,
    numer text,
    opis_zakonczenia text,
    czas_realizacji text,
    potwierdzenie_id integer,
    pracownik_id integer REFERENCES oem.pracownik,
    klient_id integer REFERENCES oem.klient,
    status_oferty_id integer REFERENCES oem.status_oferty,
    sposob_wysylki_oferty_id integer REFERENCES oem.sposob_wysylki_oferty,
    email_id integer REFERENCES oem.email,
    zlecenie_id integer REFERENCES oem.zlecenie
);

-- PozycjaOfertyMap draws its ids from oem.pozycje_zlecenia_id_seq, the sequence of the order lines.
-- stan_zlecenia: LorraBex only (clsPozycjeOferty's update sends p_stan_zlecenia).
CREATE TABLE oem.pozycje_oferty (
    id integer PRIMARY KEY DEFAULT nextval('oem.pozycje_zlecenia_id_seq'),
    numer_pozycji integer,
    wymiar text,
    tol_dolna text,
    tol_gorna text,
    wydluzenie text,
    wytrzymalosc_min text,
    ilosc text,
    uwagi text,
    cena double precision,
    rabat integer,
    wytrzymalosc_max text,
    cena_opakowania boolean,
    powierzony_material boolean,
    swiadectwo boolean,
    stan_zlecenia text,
    oferta_id integer REFERENCES oem.oferta,
    gatunek_id integer REFERENCES oem.gatunek,
    jednostka_miary_id integer REFERENCES oem.jednostka_miary,
    pakowanie_id integer REFERENCES oem.pakowanie,
    waluta_id integer REFERENCES oem.waluta,
    magazyn_id integer REFERENCES oem.magazyn
);

CREATE SEQUENCE oem.uwagi_oferty_id_seq;
CREATE TABLE oem.uwagi_oferty (
    id integer PRIMARY KEY DEFAULT nextval('oem.uwagi_oferty_id_seq'),
    informacje text,
    oferta_id integer REFERENCES oem.oferta
);

CREATE SEQUENCE oem.wysylka_oferty_id_seq;
CREATE TABLE oem.wysylka_oferty (
    id integer PRIMARY KEY DEFAULT nextval('oem.wysylka_oferty_id_seq'),
    data_wysylki timestamp,
    plik_oferty bytea,
    oferta_id integer REFERENCES oem.oferta,
    pracownik_id integer REFERENCES oem.pracownik
);

-- LorraBex only (clsPotwierdzenieOferty): the client's confirmation of an offer.
CREATE SEQUENCE oem.potwierdzenie_oferty_id_seq;
CREATE TABLE oem.potwierdzenie_oferty (
    id integer PRIMARY KEY DEFAULT nextval('oem.potwierdzenie_oferty_id_seq'),
    informacje text,
    data_potwierdzenia timestamp,
    oferta_id integer REFERENCES oem.oferta,
    pracownik_id integer REFERENCES oem.pracownik
);

-- LorraBex only (clsOfertaAdresEmail): the e-mail addresses an offer goes to.
CREATE SEQUENCE oem.oferta_adres_email_id_seq;
CREATE TABLE oem.oferta_adres_email (
    id integer PRIMARY KEY DEFAULT nextval('oem.oferta_adres_email_id_seq'),
    oferta_id integer REFERENCES oem.oferta,
    email_id integer REFERENCES oem.email
);

-- Numbering settings, read and advanced by oem.pobierz_numer_oferty() /
-- oem.pobierz_numer_zlecenia() (04_numbering.sql). The name and the value together form the key.
CREATE TABLE oem.numer_oferty_ustawienia (
    nazwa text NOT NULL,
    wartosc integer NOT NULL,
    PRIMARY KEY (nazwa, wartosc)
);

CREATE TABLE oem.numer_zlecenia_ustawienia (
    nazwa text NOT NULL,
    wartosc integer NOT NULL,
    PRIMARY KEY (nazwa, wartosc)
);

-- Shipments

CREATE SEQUENCE oem.wysylka_id_seq;
CREATE TABLE oem.wysylka (
    id integer PRIMARY KEY DEFAULT nextval('oem.wysylka_id_seq'),
    numer text,
    data_wysylki timestamp,
    zlecenie_id integer REFERENCES oem.zlecenie,
    pracownik_id integer REFERENCES oem.pracownik
);

CREATE SEQUENCE oem.paczki_wysylki_id_seq;
CREATE TABLE oem.paczki_wysylki (
    id integer PRIMARY KEY DEFAULT nextval('oem.paczki_wysylki_id_seq'),
    waga double precision,
    numer_listu_przewozowego text,
    wysylka_id integer REFERENCES oem.wysylka,
    firma_kurierska_id integer REFERENCES oem.firma_kurierska
);

CREATE SEQUENCE oem.pozycje_wysylki_id_seq;
CREATE TABLE oem.pozycje_wysylki (
    id integer PRIMARY KEY DEFAULT nextval('oem.pozycje_wysylki_id_seq'),
    ilosc double precision,
    wysylka_id integer REFERENCES oem.wysylka,
    pozycje_zlecenia_id integer REFERENCES oem.pozycje_zlecenia
);

-- drut_id is a tracking.drut id (no foreign key here, see the top of the file).
CREATE SEQUENCE oem.drut_wyslany_id_seq;
CREATE TABLE oem.drut_wyslany (
    id integer PRIMARY KEY DEFAULT nextval('oem.drut_wyslany_id_seq'),
    drut_id integer,
    paczki_wysylki_id integer REFERENCES oem.paczki_wysylki
);

-- Certificates

-- zlecenie_id is the key of Zlecenie.Swiadectwa (SwiadectwoMap itself has no order reference).
CREATE SEQUENCE oem.swiadectwo_id_seq;
CREATE TABLE oem.swiadectwo (
    id integer PRIMARY KEY DEFAULT nextval('oem.swiadectwo_id_seq'),
    numer_zlecenia text,
    nr_zamowienia_klienta text,
    numer_faktury text,
    data_zamowienia timestamp,
    wytop text,
    norma_wykonania text,
    wymiar double precision,
    tol_dolna double precision,
    tol_gorna double precision,
    waga double precision,
    ilosc_sztuk integer,
    data_wydruku timestamp,
    paczki_wysylki_id integer REFERENCES oem.paczki_wysylki,
    klient_id integer REFERENCES oem.klient,
    gatunek_id integer REFERENCES oem.gatunek,
    pakowanie_id integer REFERENCES oem.pakowanie,
    zlecenie_id integer REFERENCES oem.zlecenie
);

-- Its sequence, oem.swiadectwo_sklad_chemiczny_id_seq, is created with oem.sklad_chemiczny.
CREATE TABLE oem.swiadectwo_sklad_chemiczny (
    id integer PRIMARY KEY DEFAULT nextval('oem.swiadectwo_sklad_chemiczny_id_seq'),
    wartosc double precision,
    swiadectwo_id integer REFERENCES oem.swiadectwo,
    pierwiastek_id integer REFERENCES oem.pierwiastek
);

-- drut_id is a tracking.drut id (no foreign key here, see the top of the file).
CREATE SEQUENCE oem.wlasciwosci_mechaniczne_id_seq;
CREATE TABLE oem.wlasciwosci_mechaniczne (
    id integer PRIMARY KEY DEFAULT nextval('oem.wlasciwosci_mechaniczne_id_seq'),
    sila double precision,
    wytrzymalosc double precision,
    procent double precision,
    swiadectwo_id integer REFERENCES oem.swiadectwo,
    drut_id integer
);

CREATE SEQUENCE oem.wire_certificate_id_seq;
CREATE TABLE oem.wire_certificate (
    id integer PRIMARY KEY DEFAULT nextval('oem.wire_certificate_id_seq'),
    order_number text,
    customer_order_number text,
    invoice_number text,
    order_date timestamp,
    gatunek_language text,
    gatunek_name text,
    wytop_name text,
    norma_wykonania text,
    diameter numeric,
    tolerance_upper numeric,
    tolerance_lower numeric,
    weight numeric,
    spool_count integer,
    customer_name text,
    customer_short_name text,
    customer_address_country text,
    customer_address_zip_code text,
    customer_address_city text,
    customer_address_street text,
    customer_address_number text,
    customer_phone_number text,
    customer_email text,
    customer_nip text,
    print_time timestamp,
    report_language text,
    material_id integer REFERENCES oem.material,
    shipment_id integer REFERENCES oem.wysylka,
    pozycja_zlecenia_id integer REFERENCES oem.pozycje_zlecenia
);

-- "copmosition" is spelled as the mapping spells it.
CREATE SEQUENCE oem.wire_certificate_chemical_copmosition_id_seq;
CREATE TABLE oem.wire_certificate_chemical_copmosition (
    id integer PRIMARY KEY DEFAULT nextval('oem.wire_certificate_chemical_copmosition_id_seq'),
    element_name text,
    element_amount text,
    wire_certificate_id integer REFERENCES oem.wire_certificate
);

-- wire_id is a plain value, not a reference.
CREATE SEQUENCE oem.wire_certificate_mechanical_parameters_id_seq;
CREATE TABLE oem.wire_certificate_mechanical_parameters (
    id integer PRIMARY KEY DEFAULT nextval('oem.wire_certificate_mechanical_parameters_id_seq'),
    wire_id text,
    strength numeric,
    endurance numeric,
    percent numeric,
    wire_certificate_id integer REFERENCES oem.wire_certificate
);

CREATE SEQUENCE oem.wire_certificate_packaging_id_seq;
CREATE TABLE oem.wire_certificate_packaging (
    id integer PRIMARY KEY DEFAULT nextval('oem.wire_certificate_packaging_id_seq'),
    name text,
    weight numeric,
    count integer,
    wire_certificate_id integer REFERENCES oem.wire_certificate
);

-- Production schemes and their positions (LorraBex only, clsPozycjeSchematuProdukcji). A scheme
-- belongs to one order position; its id, notes and quantity, with the order position's data, go
-- to the scheme print (clsWydrukSchematu, columns of TmpWydrukSchematu below).
CREATE SEQUENCE oem.schemat_produkcji_id_seq;
CREATE TABLE oem.schemat_produkcji (
    id integer PRIMARY KEY DEFAULT nextval('oem.schemat_produkcji_id_seq'),
    uwagi text,
    ilosc double precision,
    pozycje_zlecenia_id integer REFERENCES oem.pozycje_zlecenia
);

CREATE SEQUENCE oem.pozycje_schematu_produkcji_id_seq;
CREATE TABLE oem.pozycje_schematu_produkcji (
    id integer PRIMARY KEY DEFAULT nextval('oem.pozycje_schematu_produkcji_id_seq'),
    schemat_produkcji_id integer REFERENCES oem.schemat_produkcji,
    wymiar_wejsciowy double precision,
    wymiar_koncowy double precision,
    uwagi text,
    pracownik_id integer REFERENCES oem.pracownik,
    pakowanie_id integer REFERENCES oem.pakowanie,
    grupa_maszyny_id integer REFERENCES oem.grupa_maszyny
);

-- Print staging (LorraBex only: queries cls_tmp_wydruku_schematu / cls_tmp_wydruku_specyfikacji,
-- clsWydrukSchematu / clsWydrukSpecyfikacji). One flat row per printed line; the rows of one print
-- job share klucz, the key those classes fetch and delete by. Columns as the GalneRia entities
-- TmpWydrukSchematu and TmpWydrukSpecyfikacji list them; values are copies, not references.

CREATE SEQUENCE oem.tmp_wydruku_schematu_id_seq;
CREATE TABLE oem.tmp_wydruku_schematu (
    id integer PRIMARY KEY DEFAULT nextval('oem.tmp_wydruku_schematu_id_seq'),
    klucz text NOT NULL,
    klient text,
    termin_realizacji timestamp,
    id_pozycji_zlecenia integer,
    gatunek_materialu text,
    magazyn text,
    material_powierzony boolean,
    wymiar text,
    ilosc text,
    jednostka text,
    tol_dolna text,
    tol_gorna text,
    wytrzymalosc_min text,
    wytrzymalosc_max text,
    wydluzenie text,
    pakowanie_pozycja_zlecenia text,
    uwagi_pozycja_zlecenia text,
    id_schematu_produkcji integer,
    uwagi_schematu_produkcji text,
    ilosc_schematu_produkcji double precision,
    id_pozycji_schematu integer,
    grupa_maszyny text,
    maszyna text,
    wymiar_wejsciowy double precision,
    wymiar_koncowy double precision,
    pakowanie text,
    pracownik text,
    uwagi_pozycji_schematu text
);
CREATE INDEX ON oem.tmp_wydruku_schematu (klucz);

CREATE SEQUENCE oem.tmp_wydruku_specyfikacji_id_seq;
CREATE TABLE oem.tmp_wydruku_specyfikacji (
    id integer PRIMARY KEY DEFAULT nextval('oem.tmp_wydruku_specyfikacji_id_seq'),
    klucz text NOT NULL,
    numer_zlecenia text,
    klient text,
    termin_realizacji timestamp,
    id_pozycji_zlecenia integer,
    gatunek_materialu text,
    magazyn text,
    material_powierzony boolean,
    wymiar text,
    ilosc text,
    jednostka text,
    tol_dolna text,
    tol_gorna text,
    wytrzymalosc_min text,
    wytrzymalosc_max text,
    wydluzenie text,
    pakowanie_pozycja_zlecenia text,
    uwagi_pozycja_zlecenia text,
    drut_numer integer,
    kontrola_opakowanie text,
    drut_pracownik text,
    kontrola_min text,
    kontrola_max text,
    kontrola_waga double precision,
    kontrola_zwick_ustawienie text,
    kontrola_zwick_pomiar double precision,
    kontrola_zwick_procent double precision,
    kontrola_zwick_sila double precision,
    kontrola_zwick_wytrzymalosc double precision,
    kontrola_uwagi text,
    kontrola_zatwierdzenia text,
    kontrola_pracownik text,
    paczka_numer integer,
    paczka_waga text,
    cena double precision,
    cena_pakowania double precision,
    adres_ulica text,
    adres_numer text,
    adres_kod_pocztowy text,
    adres_miejscowosc text,
    adres_kraj text,
    adres_telefon text,
    adres_email text,
    termin_platnosci text,
    klient_nazwa_pelna text,
    klient_wysylka text
);
CREATE INDEX ON oem.tmp_wydruku_specyfikacji (klucz);

-- end of oem schema
