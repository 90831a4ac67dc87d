-- Procedury składowane bazy ralrero jako funkcje PostgreSQL. Repozytoria wołają je przez
-- "exec <nazwa> <wartości>"; stand-in serwera SQL (stubs/SqlServer) zamienia to na
-- "SELECT * FROM <nazwa>(<wartości>)" z tymi samymi wartościami w tej samej kolejności.

-- Skrót hasła / PIN-u przechowywany w uzytkownicy.haslo i uzytkownicy.pin: SHA-256 z soli i tekstu,
-- w Base64 (44 znaki: mieści się w haslo varchar(50)).
CREATE FUNCTION ralrero_skrot(p_sol text, p_tekst text) RETURNS text
LANGUAGE sql IMMUTABLE AS $$
    SELECT encode(sha256(convert_to(coalesce(p_sol, '') || p_tekst, 'UTF8')), 'base64')
$$;

-- #3: hasła i PIN-y czekające jawnym tekstem (haslo_new, npass, pin_nowy) zapisuje jako skróty
-- z solą konta i opróżnia pola oczekujące.
CREATE FUNCTION aktualizuj_hasla_uzytkownikow() RETURNS TABLE(wynik text)
LANGUAGE plpgsql AS $$
BEGIN
    UPDATE uzytkownicy u
       SET salt = coalesce(nullif(u.salt, ''), lower(left(gen_random_uuid()::text, 8)))
     WHERE coalesce(u.haslo_new, '') <> '' OR coalesce(u.npass, '') <> '' OR coalesce(u.pin_nowy, '') <> '';
    UPDATE uzytkownicy u
       SET haslo = ralrero_skrot(u.salt, coalesce(nullif(u.npass, ''), u.haslo_new)),
           haslo_new = '',
           npass = ''
     WHERE coalesce(u.haslo_new, '') <> '' OR coalesce(u.npass, '') <> '';
    UPDATE uzytkownicy u
       SET pin = ralrero_skrot(u.salt, u.pin_nowy),
           pin_nowy = ''
     WHERE coalesce(u.pin_nowy, '') <> '';
    RETURN QUERY SELECT 'ok'::text;
END
$$;

-- #1: logowanie loginem i hasłem. Zawsze jeden wiersz: wynik 'ok' albo opis odmowy (wtedy teksty puste).
-- Udane logowanie liczy wizytę i zapisuje czas logowania.
CREATE FUNCTION zaloguj_new(p_login text, p_haslo text)
RETURNS TABLE(wynik text, id integer, lid integer, kid integer, rid integer, imie text, nazwisko text,
              kod text, autokod text, informator boolean, advocem boolean, komunikator boolean,
              komisje boolean, sesje boolean, zarzadzanie boolean, eksport boolean,
              wysylanie_plikow boolean, odbieranie_plikow boolean, import boolean, uprawnienia boolean,
              wysylanie_interpelacji boolean, zarzadzanie_interpelacjami boolean,
              zarzadzanie_kontaktami boolean, przewodniczacy boolean, wizyty integer,
              ostatnie_logowanie timestamp, autolock_enable boolean, autolock_interval integer)
LANGUAGE plpgsql AS $$
DECLARE
    v_id integer;
    v_lid integer;
BEGIN
    PERFORM aktualizuj_hasla_uzytkownikow();
    SELECT u.id, u.lid INTO v_id, v_lid FROM uzytkownicy u
     WHERE u.login = p_login AND coalesce(u.aktywny, false)
     ORDER BY u.id LIMIT 1;
    IF v_id IS NULL THEN
        RETURN QUERY SELECT 'brak konta'::text, 0, 0, NULL::integer, NULL::integer, ''::text, ''::text,
            ''::text, ''::text, NULL::boolean, NULL::boolean, NULL::boolean, NULL::boolean, NULL::boolean,
            NULL::boolean, NULL::boolean, NULL::boolean, NULL::boolean, NULL::boolean, NULL::boolean,
            NULL::boolean, NULL::boolean, NULL::boolean, NULL::boolean, NULL::integer, NULL::timestamp,
            NULL::boolean, NULL::integer;
        RETURN;
    END IF;
    IF NOT EXISTS (SELECT 1 FROM uzytkownicy u WHERE u.id = v_id AND u.haslo = ralrero_skrot(u.salt, p_haslo)) THEN
        RETURN QUERY SELECT 'bledne haslo'::text, v_id, v_lid, NULL::integer, NULL::integer, ''::text, ''::text,
            ''::text, ''::text, NULL::boolean, NULL::boolean, NULL::boolean, NULL::boolean, NULL::boolean,
            NULL::boolean, NULL::boolean, NULL::boolean, NULL::boolean, NULL::boolean, NULL::boolean,
            NULL::boolean, NULL::boolean, NULL::boolean, NULL::boolean, NULL::integer, NULL::timestamp,
            NULL::boolean, NULL::integer;
        RETURN;
    END IF;
    UPDATE uzytkownicy u SET wizyty = u.wizyty + 1, ostatnie_logowanie = LOCALTIMESTAMP WHERE u.id = v_id;
    RETURN QUERY SELECT 'ok'::text, u.id, u.lid, u.kid, u.rid, u.imie::text, u.nazwisko::text,
        u.kod::text, u.autokod::text, u.informator, u.advocem, u.komunikator, u.komisje, u.sesje,
        u.zarzadzanie, u.eksport, u.wysylanie_plikow, u.odbieranie_plikow, u.import, u.uprawnienia,
        u.wysylanie_interpelacji, u.zarzadzanie_interpelacjami, u.zarzadzanie_kontaktami,
        u.przewodniczacy, u.wizyty, u.ostatnie_logowanie::timestamp, u.autolock_enable, u.autolock_interval
      FROM uzytkownicy u WHERE u.id = v_id;
END
$$;

-- #2: odblokowanie aplikacji PIN-em użytkownika w danej kadencji. Brak konta: brak wiersza.
CREATE FUNCTION zaloguj_pin_new(p_pin text, p_uid integer, p_kid integer)
RETURNS TABLE(wynik text, id integer, lid integer, imie text, nazwisko text, kid integer, rid integer)
LANGUAGE plpgsql AS $$
BEGIN
    PERFORM aktualizuj_hasla_uzytkownikow();
    RETURN QUERY SELECT CASE WHEN u.pin = ralrero_skrot(u.salt, p_pin) THEN 'ok' ELSE 'bledny pin' END::text,
        u.id, u.lid, u.imie::text, u.nazwisko::text, u.kid, u.rid
      FROM uzytkownicy u
     WHERE u.id = p_uid AND u.kid = p_kid AND coalesce(u.aktywny, false);
END
$$;
