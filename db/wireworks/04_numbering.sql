-- Offer and order numbering, called by LorraBex's given SQL as
--   SELECT * FROM oem.pobierz_numer_oferty()   and   SELECT * FROM oem.pobierz_numer_zlecenia()
-- (the first column is read as the number). The settings tables hold named integer values:
--   'licznik'  the last number given out in the current year,
--   'rok'      the year that counter belongs to.
-- Each call takes the next counter value and returns it as <prefix>/<counter>/<year>
-- (OF for offers, ZL for orders, e.g. OF/12/2026); when the calendar year has moved past 'rok',
-- the counter starts again at 1 and 'rok' becomes the current year. The rows are locked for the
-- call, so concurrent calls never give the same number.

CREATE FUNCTION oem.pobierz_numer_oferty() RETURNS text
LANGUAGE plpgsql AS $$
DECLARE
    v_biezacy_rok integer := extract(year FROM current_date)::integer;
    v_rok integer;
    v_licznik integer;
BEGIN
    SELECT wartosc INTO v_rok FROM oem.numer_oferty_ustawienia WHERE nazwa = 'rok' FOR UPDATE;
    SELECT wartosc INTO v_licznik FROM oem.numer_oferty_ustawienia WHERE nazwa = 'licznik' FOR UPDATE;
    IF v_rok IS NULL OR v_licznik IS NULL THEN
        RAISE EXCEPTION 'oem.numer_oferty_ustawienia lacks the rows ''rok'' and ''licznik''';
    END IF;

    IF v_rok < v_biezacy_rok THEN
        UPDATE oem.numer_oferty_ustawienia SET wartosc = v_biezacy_rok WHERE nazwa = 'rok';
        v_rok := v_biezacy_rok;
        v_licznik := 0;
    END IF;

    v_licznik := v_licznik + 1;
    UPDATE oem.numer_oferty_ustawienia SET wartosc = v_licznik WHERE nazwa = 'licznik';

    RETURN 'OF/' || v_licznik || '/' || v_rok;
END;
$$;

CREATE FUNCTION oem.pobierz_numer_zlecenia() RETURNS text
LANGUAGE plpgsql AS $$
DECLARE
    v_biezacy_rok integer := extract(year FROM current_date)::integer;
    v_rok integer;
    v_licznik integer;
BEGIN
    SELECT wartosc INTO v_rok FROM oem.numer_zlecenia_ustawienia WHERE nazwa = 'rok' FOR UPDATE;
    SELECT wartosc INTO v_licznik FROM oem.numer_zlecenia_ustawienia WHERE nazwa = 'licznik' FOR UPDATE;
    IF v_rok IS NULL OR v_licznik IS NULL THEN
        RAISE EXCEPTION 'oem.numer_zlecenia_ustawienia lacks the rows ''rok'' and ''licznik''';
    END IF;

    IF v_rok < v_biezacy_rok THEN
        UPDATE oem.numer_zlecenia_ustawienia SET wartosc = v_biezacy_rok WHERE nazwa = 'rok';
        v_rok := v_biezacy_rok;
        v_licznik := 0;
    END IF;

    v_licznik := v_licznik + 1;
    UPDATE oem.numer_zlecenia_ustawienia SET wartosc = v_licznik WHERE nazwa = 'licznik';

    RETURN 'ZL/' || v_licznik || '/' || v_rok;
END;
$$;

-- Starting settings: no number given out yet this year.
INSERT INTO oem.numer_oferty_ustawienia (nazwa, wartosc)
VALUES ('rok', extract(year FROM current_date)::integer), ('licznik', 0);

INSERT INTO oem.numer_zlecenia_ustawienia (nazwa, wartosc)
VALUES ('rok', extract(year FROM current_date)::integer), ('licznik', 0);
