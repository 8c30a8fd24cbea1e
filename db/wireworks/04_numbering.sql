-- Offer and order numbering, called by LorraBex's given SQL as
--   SELECT * FROM oem.pobierz_numer_oferty()   and   SELECT * FROM oem.pobierz_numer_zlecenia()
-- (the first column is read as the number). The settings tables hold named integer values:
--   'licznik'  the last number given out in the current year,
--   'rok'      the year that counter belongs to.
-- Each call takes the next counter value and returns it as <prefix>/<counter>/<year>
-- (OF for offers, ZL for orders, e.g. OF/12/2026); when the calendar year has moved past 'rok',
-- the counter starts again at 1 and 'rok' becomes the current year. The rows are locked for the
-- call, so concurrent calls never give the same number.

-- Both take the next number through oem.nastepny_numer(settings table, prefix).
CREATE FUNCTION oem.nastepny_numer(p_ustawienia regclass, p_prefiks text) RETURNS text
LANGUAGE plpgsql AS $$
DECLARE
    v_biezacy_rok integer := extract(year FROM current_date)::integer;
    v_rok integer;
    v_licznik integer;
BEGIN
    EXECUTE format('SELECT wartosc FROM %s WHERE nazwa = ''rok'' FOR UPDATE', p_ustawienia) INTO v_rok;
    EXECUTE format('SELECT wartosc FROM %s WHERE nazwa = ''licznik'' FOR UPDATE', p_ustawienia) INTO v_licznik;
    IF v_rok IS NULL OR v_licznik IS NULL THEN
        RAISE EXCEPTION '% lacks the rows ''rok'' and ''licznik''', p_ustawienia;
    END IF;

    IF v_rok < v_biezacy_rok THEN
        EXECUTE format('UPDATE %s SET wartosc = $1 WHERE nazwa = ''rok''', p_ustawienia) USING v_biezacy_rok;
        v_rok := v_biezacy_rok;
        v_licznik := 0;
    END IF;

    v_licznik := v_licznik + 1;
    EXECUTE format('UPDATE %s SET wartosc = $1 WHERE nazwa = ''licznik''', p_ustawienia) USING v_licznik;

    RETURN p_prefiks || '/' || v_licznik || '/' || v_rok;
END;
$$;

CREATE FUNCTION oem.pobierz_numer_oferty() RETURNS text
LANGUAGE sql AS $$ SELECT oem.nastepny_numer('oem.numer_oferty_ustawienia', 'OF') $$;

CREATE FUNCTION oem.pobierz_numer_zlecenia() RETURNS text
LANGUAGE sql AS $$ SELECT oem.nastepny_numer('oem.numer_zlecenia_ustawienia', 'ZL') $$;

-- Starting settings: no number given out yet this year.
INSERT INTO oem.numer_oferty_ustawienia (nazwa, wartosc)
VALUES ('rok', extract(year FROM current_date)::integer), ('licznik', 0);

INSERT INTO oem.numer_zlecenia_ustawienia (nazwa, wartosc)
VALUES ('rok', extract(year FROM current_date)::integer), ('licznik', 0);
