-- Procedury składowane bazy ralrero jako funkcje PostgreSQL. Repozytoria wołają je przez
-- "exec <nazwa> <wartości>"; stand-in serwera SQL (stubs/SqlServer) zamienia to na
-- "SELECT * FROM <nazwa>(<wartości>)" z tymi samymi wartościami w tej samej kolejności.

-- Skrót hasła / PIN-u przechowywany w uzytkownicy.haslo i uzytkownicy.pin: SHA-256 z soli i tekstu,
-- w Base64 (44 znaki: mieści się w haslo varchar(50)).
CREATE FUNCTION ralrero_skrot(p_sol text, p_tekst text) RETURNS text
LANGUAGE sql IMMUTABLE AS $$
    SELECT encode(sha256(convert_to(coalesce(p_sol, '') || p_tekst, 'UTF8')), 'base64')
$$;

-- hasła i PIN-y czekające jawnym tekstem (haslo_new, npass, pin_nowy) zapisuje jako skróty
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

-- logowanie loginem i hasłem. Zawsze jeden wiersz: wynik 'ok' albo opis odmowy (wtedy teksty puste).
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

-- odblokowanie aplikacji PIN-em użytkownika w danej kadencji. Brak konta: brak wiersza.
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

-- Kolumny, które czytają i piszą tylko procedury (klasy encji ich nie mapują): przypisanie
-- mikrofonu i karty NFC osobie, cechy mikrofonu, ulubiony gość.
ALTER TABLE "MikrofonyUzytkownicies" ADD COLUMN "Mid" integer, ADD COLUMN "Lid" integer, ADD COLUMN "Nfc" text;
ALTER TABLE "MikrofonyRadies" ADD COLUMN "Nfc" boolean NOT NULL DEFAULT false,
    ADD COLUMN "Glosowanie" boolean NOT NULL DEFAULT false, ADD COLUMN "Priorytet" boolean NOT NULL DEFAULT false;
ALTER TABLE "Ludzies" ADD COLUMN "Ulubiony" boolean NOT NULL DEFAULT false;

-- Rada kadencji.
CREATE FUNCTION ralrero_rada_kadencji(p_kid integer) RETURNS integer
LANGUAGE sql STABLE AS $$
    SELECT k."Rid" FROM "RadaKadencjes" k WHERE k."Id" = p_kid
$$;

-- Sesja prowadzona teraz w kadencji (ostatnio aktywowana).
CREATE FUNCTION ralrero_aktywna_sesja(p_kid integer) RETURNS integer
LANGUAGE sql STABLE AS $$
    SELECT a."SessionId" FROM "AktywneSesjes" a WHERE a."CadenceId" = p_kid ORDER BY a."Timestamp" DESC, a."Id" DESC LIMIT 1
$$;

-- Kadencja osoby: z jej konta, a bez konta z grup, do których należy.
CREATE FUNCTION ralrero_kadencja_osoby(p_lid integer) RETURNS integer
LANGUAGE sql STABLE AS $$
    SELECT coalesce(
        (SELECT u.kid FROM uzytkownicy u WHERE u.lid = p_lid AND u.kid IS NOT NULL ORDER BY coalesce(u.aktywny, false) DESC, u.id DESC LIMIT 1),
        (SELECT t."Kid" FROM "LudzieWTypaches" w JOIN "LudzieTypies" t ON t."Id" = w."Tid" WHERE w."Lid" = p_lid ORDER BY t."Id" DESC LIMIT 1))
$$;

-- następna (p_typ = 1) albo poprzednia (inna wartość) sesja tej samej kadencji według
-- daty; 0, gdy takiej nie ma.
CREATE FUNCTION pobierz_numer_posiedzenia(p_sid integer, p_typ integer) RETURNS TABLE(id integer)
LANGUAGE sql STABLE AS $$
    SELECT coalesce((
        SELECT s."Id" FROM "Sesjes" s, "Sesjes" b
         WHERE b."Id" = p_sid AND s."Kid" = b."Kid" AND s."Id" <> b."Id" AND coalesce(s."Aktywny", false) AND NOT s."Szablon"
           AND CASE WHEN p_typ = 1 THEN (s."Czas", s."Id") > (b."Czas", b."Id") ELSE (s."Czas", s."Id") < (b."Czas", b."Id") END
         ORDER BY CASE WHEN p_typ = 1 THEN s."Czas" END, CASE WHEN p_typ = 1 THEN s."Id" END,
                  s."Czas" DESC, s."Id" DESC
         LIMIT 1), 0)
$$;

-- ===== Głosowania =====

-- Osoby uprawnione do głosowania: członkowie grup głosowania (bez grup: grup sesji), bez wykluczonych.
CREATE FUNCTION ralrero_uprawnieni(p_gid integer) RETURNS TABLE(lid integer)
LANGUAGE sql STABLE AS $$
    SELECT DISTINCT w."Lid" FROM "LudzieWTypaches" w
     WHERE w."Tid" IN (SELECT gg."Lid" FROM "GlosowaniaGrupies" gg WHERE gg."Gid" = p_gid)
        OR (NOT EXISTS (SELECT 1 FROM "GlosowaniaGrupies" gg WHERE gg."Gid" = p_gid)
            AND w."Tid" IN (SELECT sg."Lid" FROM "SesjeGrupies" sg JOIN "Punkties" p ON p."Sid" = sg."Sid"
                             JOIN "Glosowania" g ON g."Pid" = p."Id" WHERE g."Id" = p_gid AND sg."Aktywny"))
    EXCEPT
    SELECT x."Uid" FROM "GlosowaniaWykluczenia" x WHERE x."Gid" = p_gid
$$;

-- start głosowania: status 2 (oczekiwanie na głosy), czas rozpoczęcia, bez starych głosów.
CREATE FUNCTION rozpocznij_glosowanie_new2(p_uid integer, p_gid integer, p_kid integer, p_rid integer)
RETURNS TABLE(id integer)
LANGUAGE plpgsql AS $$
BEGIN
    IF NOT EXISTS (SELECT 1 FROM "Glosowania" g JOIN "Punkties" p ON p."Id" = g."Pid" JOIN "Sesjes" s ON s."Id" = p."Sid"
                    WHERE g."Id" = p_gid AND s."Kid" = p_kid AND ralrero_rada_kadencji(p_kid) = p_rid) THEN
        RETURN;
    END IF;
    DELETE FROM "GlosowaniaOdpowiedziGlosies" v WHERE v."Gid" = p_gid;
    UPDATE "GlosowaniaOdpowiedzis" o SET "Ile" = 0, "Przeciw" = 0, "Wstrzymuje" = 0, "Waga" = 0 WHERE o."Gid" = p_gid;
    UPDATE "Glosowania" g SET "Status" = 2, "CzasRozpoczecia" = LOCALTIMESTAMP, "Wywoluje" = p_uid, "CzasZapisu" = NULL
     WHERE g."Id" = p_gid;
    RETURN QUERY SELECT p_gid;
END
$$;

-- Liczy głosy w odpowiedziach głosowania: Ile (za / wybrana), Przeciw, Wstrzymuje (opcja 2, 3) i
-- wagę głosujących; odpowiedź p_brak (np. BRAK GŁOSU, NIEOBECNI) dostaje uprawnionych bez głosu,
-- a WYŁĄCZENIA Z GŁOSOWANIA wykluczonych.
CREATE FUNCTION ralrero_policz(p_gid integer, p_brak text[]) RETURNS void
LANGUAGE plpgsql AS $$
BEGIN
    UPDATE "GlosowaniaOdpowiedzis" o SET
        "Ile" = (SELECT count(*) FROM "GlosowaniaOdpowiedziGlosies" v WHERE v."Gid" = p_gid AND v."Odpowiedz" = o."Id" AND v."Opcja" NOT IN (2, 3)),
        "Przeciw" = (SELECT count(*) FROM "GlosowaniaOdpowiedziGlosies" v WHERE v."Gid" = p_gid AND v."Odpowiedz" = o."Id" AND v."Opcja" = 2),
        "Wstrzymuje" = (SELECT count(*) FROM "GlosowaniaOdpowiedziGlosies" v WHERE v."Gid" = p_gid AND v."Odpowiedz" = o."Id" AND v."Opcja" = 3),
        "Waga" = coalesce((SELECT sum(l."Waga") FROM "GlosowaniaOdpowiedziGlosies" v JOIN "Ludzies" l ON l."Id" = v."Uid"
                            WHERE v."Gid" = p_gid AND v."Odpowiedz" = o."Id" AND v."Opcja" NOT IN (2, 3)), 0)
     WHERE o."Gid" = p_gid AND upper(trim(o."Wybor")) <> ALL (p_brak) AND upper(trim(o."Wybor")) <> 'WYŁĄCZENIA Z GŁOSOWANIA';
    UPDATE "GlosowaniaOdpowiedzis" o SET
        "Ile" = (SELECT count(*) FROM ralrero_uprawnieni(p_gid) r
                  WHERE NOT EXISTS (SELECT 1 FROM "GlosowaniaOdpowiedziGlosies" v WHERE v."Gid" = p_gid AND v."Uid" = r.lid)),
        "Waga" = coalesce((SELECT sum(l."Waga") FROM ralrero_uprawnieni(p_gid) r JOIN "Ludzies" l ON l."Id" = r.lid
                  WHERE NOT EXISTS (SELECT 1 FROM "GlosowaniaOdpowiedziGlosies" v WHERE v."Gid" = p_gid AND v."Uid" = r.lid)), 0)
     WHERE o."Gid" = p_gid AND upper(trim(o."Wybor")) = ANY (p_brak);
    UPDATE "GlosowaniaOdpowiedzis" o SET
        "Ile" = (SELECT count(*) FROM "GlosowaniaWykluczenia" x WHERE x."Gid" = p_gid)
     WHERE o."Gid" = p_gid AND upper(trim(o."Wybor")) = 'WYŁĄCZENIA Z GŁOSOWANIA';
END
$$;

-- wyniki głosowania (także tajnego) z oddanych głosów.
CREATE FUNCTION glosowanie_policz_tajne_new(p_gid integer) RETURNS TABLE(wynik text)
LANGUAGE plpgsql AS $$
BEGIN
    PERFORM ralrero_policz(p_gid, ARRAY['BRAK GŁOSU']);
    RETURN QUERY SELECT 'ok'::text;
END
$$;

-- głosowanie ze sprawdzeniem obecności: uprawnieni, którzy nie głosowali, to nieobecni.
CREATE FUNCTION glosowanie_policz_nieobecnych(p_gid integer) RETURNS TABLE(wynik text)
LANGUAGE plpgsql AS $$
BEGIN
    PERFORM ralrero_policz(p_gid, ARRAY['NIEOBECNI', 'NIEOBECNY']);
    RETURN QUERY SELECT 'ok'::text;
END
$$;

-- obecność na sesji z głosowania ze sprawdzeniem obecności: kto głosował, jest obecny.
CREATE FUNCTION obecnosc_pobierz_z_glosowania(p_gid integer) RETURNS TABLE(id integer)
LANGUAGE sql AS $$
    INSERT INTO "Obecnoscs" ("Sid", "Lid", "Obecny", "Czas")
    SELECT p."Sid", r.lid,
           EXISTS (SELECT 1 FROM "GlosowaniaOdpowiedziGlosies" v WHERE v."Gid" = p_gid AND v."Uid" = r.lid),
           LOCALTIMESTAMP
      FROM ralrero_uprawnieni(p_gid) r, "Glosowania" g JOIN "Punkties" p ON p."Id" = g."Pid"
     WHERE g."Id" = p_gid
    RETURNING "Id"
$$;

-- wyniki wszystkich głosowań punktu: wiersz na odpowiedź, głosowania w ich kolejności.
CREATE FUNCTION get_wyniki_glosowania_dla_punktu_new(p_pid integer)
RETURNS TABLE(id integer, nazwa text, czas_zapisu timestamp, wybor text, ile smallint, wid integer)
LANGUAGE sql STABLE AS $$
    SELECT g."Id", g."Nazwa", g."CzasZapisu", o."Wybor", o."Ile", o."Id"
      FROM "Glosowania" g JOIN "GlosowaniaOdpowiedzis" o ON o."Gid" = g."Id"
     WHERE g."Pid" = p_pid AND coalesce(o."Widoczna", true)
     ORDER BY g."Kolejnosc", g."Id", o."Id"
$$;

-- kto wybrał odpowiedź.
CREATE FUNCTION pobierz_glosy_do_odpowiedzi(p_oid integer)
RETURNS TABLE(id integer, imie text, nazwisko text, opcja integer)
LANGUAGE sql STABLE AS $$
    SELECT l."Id", l."Imie", l."Nazwisko", v."Opcja"::integer
      FROM "GlosowaniaOdpowiedziGlosies" v JOIN "Ludzies" l ON l."Id" = v."Uid"
     WHERE v."Odpowiedz" = p_oid
     ORDER BY l."Nazwisko", l."Imie"
$$;

-- głos oddany przez administratora za osobę p_uid; kod osoby i kod głosowania muszą się
-- zgadzać, a głosowanie czekać na głosy. Wynik: id głosu albo 0.
CREATE FUNCTION zaglosuj_new_2017_admin(p_uid integer, p_ukod text, p_gkod2 text, p_gid2 integer, p_ip text,
    p_glos integer, p_opcja integer) RETURNS TABLE(result integer)
LANGUAGE plpgsql AS $$
DECLARE
    v_id integer;
BEGIN
    IF EXISTS (SELECT 1 FROM uzytkownicy u WHERE u.lid = p_uid AND u.kod = p_ukod)
       AND EXISTS (SELECT 1 FROM "Glosowania" g WHERE g."Id" = p_gid2 AND g."Kod" = p_gkod2 AND g."Status" = 2)
       AND EXISTS (SELECT 1 FROM "GlosowaniaOdpowiedzis" o WHERE o."Id" = p_glos AND o."Gid" = p_gid2) THEN
        DELETE FROM "GlosowaniaOdpowiedziGlosies" v WHERE v."Gid" = p_gid2 AND v."Uid" = p_uid;
        INSERT INTO "GlosowaniaOdpowiedziGlosies" ("Czas", "Uid", "Gid", "Odpowiedz", "Ip", "Opcja", "Gadmin")
        VALUES (LOCALTIMESTAMP, p_uid, p_gid2, p_glos, coalesce(p_ip, ''), p_opcja, true)
        RETURNING "Id" INTO v_id;
    END IF;
    RETURN QUERY SELECT coalesce(v_id, 0);
END
$$;

-- w ilu głosowaniach sesji (bez usuniętych) wzięła udział każda osoba z mandatem.
CREATE FUNCTION uczestnictwo_w_glosowaniach(p_sid integer)
RETURNS TABLE("Imie" text, "Nazwisko" text, "Ile" integer)
LANGUAGE sql STABLE AS $$
    SELECT l."Imie", l."Nazwisko",
           (SELECT count(DISTINCT v."Gid") FROM "GlosowaniaOdpowiedziGlosies" v JOIN "Glosowania" g ON g."Id" = v."Gid"
              JOIN "Punkties" p ON p."Id" = g."Pid" WHERE p."Sid" = p_sid AND g."Status" > 0 AND v."Uid" = l."Id")::integer
      FROM (SELECT DISTINCT u."Id" FROM "WidokSesjeUczestnicies" u WHERE u."Sid" = p_sid AND coalesce(u."MandatAktywny", false)) su
      JOIN "Ludzies" l ON l."Id" = su."Id"
     ORDER BY l."Nazwisko", l."Imie"
$$;

-- ===== Dyskusja =====

-- Czas wypowiedzi i ustawienia trybu dyskusji (profil aktywnego punktu sesji, typ dyskusji).
CREATE FUNCTION ralrero_tryb_dyskusji(p_sid integer, p_typ integer)
RETURNS TABLE(sekundy integer, gong boolean, wylacz boolean)
LANGUAGE sql STABLE AS $$
    SELECT t."Wypowiedz1", t."Gong", t."Wylacz"
      FROM "AktywnePunkties" a JOIN "DyskusjaTrybies" t ON t."ProfileId" = a."Profilid" AND t."Typ" = p_typ
     WHERE a."Sid" = p_sid
     ORDER BY a."Czas" DESC, a."Id" DESC LIMIT 1
$$;

-- Wiersz listy zgłoszeń i wypowiedzi (wynik GetDiscussionQuestionsVoices).
CREATE TYPE ralrero_dyskusja_wiersz AS (id integer, typ smallint, pglos boolean, uid integer, imie text, nazwisko text,
    start timestamp, koniec timestamp, aktywny boolean, sekundy smallint, odliczaj boolean, nazwa text, gong boolean,
    wylacz boolean, ile_sekund_temu integer, mikrofon integer, kamera integer);

-- Lista zgłoszeń i wypowiedzi sesji danego typu (aktywne: czekające i mówiący).
CREATE FUNCTION ralrero_lista_dyskusji(p_sid integer, p_typ integer)
RETURNS SETOF ralrero_dyskusja_wiersz
LANGUAGE sql STABLE AS $$
    SELECT d."Id", d."Typ", l."Pglos", d."Uid", l."Imie", l."Nazwisko", d."Start", d."Koniec", d."Aktywny",
           coalesce(t.sekundy, 0)::smallint, coalesce(t.sekundy, 0) > 0, l."Nazwa", coalesce(t.gong, false),
           coalesce(t.wylacz, false), extract(epoch FROM LOCALTIMESTAMP - d."Czas")::integer,
           (SELECT m."Mikrofon" FROM "MikrofonyUzytkownicies" mu JOIN "MikrofonyRadies" m ON m."Id" = mu."Mid" WHERE mu."Lid" = d."Uid" LIMIT 1),
           (SELECT ku."PositionId" FROM "KameraPozycjeUzytkownicies" ku WHERE ku."PersonId" = d."Uid" LIMIT 1)
      FROM "DyskusjaGlosies" d
      LEFT JOIN "Ludzies" l ON l."Id" = d."Uid"
      LEFT JOIN LATERAL ralrero_tryb_dyskusji(d."Sid", d."Typ") t ON true
     WHERE d."Sid" = p_sid AND d."Typ" = p_typ AND d."Aktywny"
     ORDER BY d."Start" NULLS LAST, d."Czas", d."Id"
$$;

-- lista kadencji (sesja prowadzona teraz) dla typu dyskusji.
CREATE FUNCTION get_dyskusja_pytania_glosy_ro(p_kid integer, p_typ integer)
RETURNS SETOF ralrero_dyskusja_wiersz
LANGUAGE sql STABLE AS $$
    SELECT * FROM ralrero_lista_dyskusji(ralrero_aktywna_sesja(p_kid), p_typ)
$$;

-- lista widziana przez użytkownika (jego kadencja, sesja prowadzona teraz).
CREATE FUNCTION get_dyskusja_pytania_glosy(p_uid integer, p_typ integer, p_osoba integer)
RETURNS SETOF ralrero_dyskusja_wiersz
LANGUAGE sql STABLE AS $$
    SELECT * FROM ralrero_lista_dyskusji(ralrero_aktywna_sesja((SELECT u.kid FROM uzytkownicy u WHERE u.id = p_uid)), p_typ)
$$;

-- lista publiczna według sesji.
CREATE FUNCTION get_dyskusja_pytania_glosy_sid_public(p_typ integer, p_sid integer)
RETURNS TABLE(id integer, typ smallint, pglos boolean, uid integer, imie text, nazwisko text, start timestamp,
              koniec timestamp, aktywny boolean, sekundy smallint, odliczaj boolean)
LANGUAGE sql STABLE AS $$
    SELECT l.id, l.typ, l.pglos, l.uid, l.imie, l.nazwisko, l.start, l.koniec, l.aktywny, l.sekundy, l.odliczaj
      FROM ralrero_lista_dyskusji(p_sid, p_typ) l
$$;

-- Kończy wypowiedź tego, kto mówi teraz na sesji.
CREATE FUNCTION ralrero_zakoncz_mowiacego(p_sid integer) RETURNS void
LANGUAGE sql AS $$
    UPDATE "DyskusjaGlosies" d SET "Status" = 5, "Koniec" = LOCALTIMESTAMP, "Aktywny" = false
     WHERE d."Sid" = p_sid AND d."Aktywny" AND d."Start" IS NOT NULL AND d."Koniec" IS NULL
$$;

-- zgłoszenie do dyskusji osoby p_uid na sesji prowadzonej w jej kadencji; ponowne
-- zgłoszenie tego samego typu je wycofuje. zglosil: 1 zgłoszony, 0 wycofany.
CREATE FUNCTION dyskutuj_zapytaj(p_uid integer, p_typ integer, p_podtyp integer)
RETURNS TABLE(wynik text, zglosil integer, uzytkownik text, uid integer, status integer)
LANGUAGE plpgsql AS $$
DECLARE
    v_kid integer := ralrero_kadencja_osoby(p_uid);
    v_sid integer := ralrero_aktywna_sesja(v_kid);
    v_id integer;
    v_nazwa text := (SELECT trim(coalesce(l."Imie", '') || ' ' || coalesce(l."Nazwisko", '')) FROM "Ludzies" l WHERE l."Id" = p_uid);
BEGIN
    IF v_sid IS NULL THEN
        RETURN QUERY SELECT 'brak aktywnej sesji'::text, 0, coalesce(v_nazwa, ''), p_uid, 4;
        RETURN;
    END IF;
    SELECT d."Id" INTO v_id FROM "DyskusjaGlosies" d
     WHERE d."Sid" = v_sid AND d."Uid" = p_uid AND d."Typ" = p_typ AND d."Aktywny" AND d."Start" IS NULL;
    IF v_id IS NOT NULL THEN
        UPDATE "DyskusjaGlosies" d SET "Status" = 4, "Aktywny" = false, "Koniec" = LOCALTIMESTAMP WHERE d."Id" = v_id;
        RETURN QUERY SELECT 'ok'::text, 0, coalesce(v_nazwa, ''), p_uid, 4;
        RETURN;
    END IF;
    INSERT INTO "DyskusjaGlosies" ("Czas", "Uid", "Typ", "Status", "Podtyp", "Aktywny", "Sid", "Dicentis", "Rid", "Requested")
    VALUES (LOCALTIMESTAMP, p_uid, p_typ, 1, p_podtyp, true, v_sid, false, coalesce(ralrero_rada_kadencji(v_kid), 0), true);
    RETURN QUERY SELECT 'ok'::text, 1, coalesce(v_nazwa, ''), p_uid, 1;
END
$$;

-- koniec wypowiedzi (status 5) albo usunięcie zgłoszenia z listy (status 4).
CREATE FUNCTION dyskusja_zakoncz(p_admin integer, p_uid integer, p_did integer)
RETURNS TABLE(wynik text, status integer, uid integer)
LANGUAGE plpgsql AS $$
DECLARE
    v_status integer;
BEGIN
    UPDATE "DyskusjaGlosies" d
       SET "Status" = CASE WHEN d."Start" IS NOT NULL THEN 5 ELSE 4 END, "Koniec" = LOCALTIMESTAMP, "Aktywny" = false
     WHERE d."Id" = p_did AND d."Uid" = p_uid AND d."Aktywny"
    RETURNING d."Status" INTO v_status;
    RETURN QUERY SELECT CASE WHEN v_status IS NULL THEN 'brak zgloszenia' ELSE 'ok' END::text, coalesce(v_status, 4), p_uid;
END
$$;

-- udzielenie głosu z listy zgłoszeń; kto mówił, kończy.
CREATE FUNCTION dyskusja_start(p_admin integer, p_uid integer, p_did integer, p_sid integer)
RETURNS TABLE(wynik text, status integer, uid integer)
LANGUAGE plpgsql AS $$
BEGIN
    IF NOT EXISTS (SELECT 1 FROM "DyskusjaGlosies" d WHERE d."Id" = p_did AND d."Uid" = p_uid AND d."Sid" = p_sid AND d."Aktywny") THEN
        RETURN QUERY SELECT 'brak zgloszenia'::text, 4, p_uid;
        RETURN;
    END IF;
    PERFORM ralrero_zakoncz_mowiacego(p_sid);
    UPDATE "DyskusjaGlosies" d SET "Status" = 2, "Start" = LOCALTIMESTAMP WHERE d."Id" = p_did;
    RETURN QUERY SELECT 'ok'::text, 2, p_uid;
END
$$;

-- udzielenie głosu gościowi (z listy gości) na sesji prowadzonej w kadencji.
CREATE FUNCTION udziel_glosu(p_uid integer, p_typ integer, p_podtyp integer, p_kid integer)
RETURNS TABLE(wynik text, status integer, uid integer)
LANGUAGE plpgsql AS $$
DECLARE
    v_sid integer := ralrero_aktywna_sesja(p_kid);
BEGIN
    IF v_sid IS NULL THEN
        RETURN QUERY SELECT 'brak aktywnej sesji'::text, 4, p_uid;
        RETURN;
    END IF;
    PERFORM ralrero_zakoncz_mowiacego(v_sid);
    INSERT INTO "DyskusjaGlosies" ("Czas", "Uid", "Typ", "Status", "Podtyp", "Start", "Aktywny", "Sid", "Dicentis", "Rid", "Requested")
    VALUES (LOCALTIMESTAMP, p_uid, p_typ, 3, p_podtyp, LOCALTIMESTAMP, true, v_sid, false, coalesce(ralrero_rada_kadencji(p_kid), 0), false);
    RETURN QUERY SELECT 'ok'::text, 3, p_uid;
END
$$;

-- dodatkowe sekundy dla mówiącego (wypowiedź p_did, a bez niej trwająca wypowiedź osoby p_guid):
-- początek wypowiedzi przesuwa się o p_czas.
CREATE FUNCTION dyskusja_dodaj_czas(p_czas integer, p_uid integer, p_guid integer, p_did integer)
RETURNS TABLE(wynik text)
LANGUAGE sql AS $$
    WITH z AS (
        UPDATE "DyskusjaGlosies" d SET "Start" = d."Start" + make_interval(secs => p_czas)
         WHERE (d."Id" = p_did OR (p_did = 0 AND d."Uid" = p_guid)) AND d."Aktywny" AND d."Start" IS NOT NULL AND d."Koniec" IS NULL
        RETURNING d."Id")
    SELECT CASE WHEN EXISTS (SELECT 1 FROM z) THEN 'ok' ELSE 'brak wypowiedzi' END::text
$$;

-- kto mówi teraz na sesji prowadzonej w kadencji, z kamerą i mikrofonem.
CREATE FUNCTION pobierz_aktywnego_new(p_kid integer)
RETURNS TABLE(id integer, imie text, nazwisko text, nazwa text, start integer, sekundy integer, odliczaj boolean,
              dgid integer, gong boolean, wylacz boolean, czas_startu timestamp, pozycja text, "overlay" text,
              kamera_ip text, micid integer)
LANGUAGE sql STABLE AS $$
    SELECT d."Uid", coalesce(l."Imie", ''), coalesce(l."Nazwisko", ''), coalesce(l."Nazwa", ''),
           extract(epoch FROM LOCALTIMESTAMP - d."Start")::integer, coalesce(t.sekundy, 0), coalesce(t.sekundy, 0) > 0,
           d."Id", coalesce(t.gong, false), coalesce(t.wylacz, false), d."Start",
           coalesce(kp."Pozycja", ''), coalesce(kp."Overlay"::text, ''), coalesce(kp."KameraIp", ''),
           (SELECT m."Mikrofon" FROM "MikrofonyUzytkownicies" mu JOIN "MikrofonyRadies" m ON m."Id" = mu."Mid" WHERE mu."Lid" = d."Uid" LIMIT 1)
      FROM "DyskusjaGlosies" d
      LEFT JOIN "Ludzies" l ON l."Id" = d."Uid"
      LEFT JOIN LATERAL ralrero_tryb_dyskusji(d."Sid", d."Typ") t ON true
      LEFT JOIN LATERAL (SELECT k.* FROM "KameraPozycjeUzytkownicies" ku JOIN "KameraPozycjes" k ON k."Id" = ku."PositionId"
                          WHERE ku."PersonId" = d."Uid" LIMIT 1) kp ON true
     WHERE d."Sid" = ralrero_aktywna_sesja(p_kid) AND d."Aktywny" AND d."Start" IS NOT NULL AND d."Koniec" IS NULL
     ORDER BY d."Start" DESC LIMIT 1
$$;

-- mówcy w punkcie (od jego aktywowania do aktywowania następnego punktu sesji) do
-- protokołu: p_dt = typ dyskusji (2 pytania, 1 dyskusja); typ wiersza = podtyp (3 ad vocem).
CREATE FUNCTION protokol_lista_pytajacych_new(p_pid integer, p_dt integer)
RETURNS TABLE(imie text, nazwisko text, nazwa text, typ integer)
LANGUAGE sql STABLE AS $$
    WITH okno AS (
        SELECT a."Sid", a."Czas" AS od,
               (SELECT min(n."Czas") FROM "AktywnePunkties" n WHERE n."Sid" = a."Sid" AND n."Czas" > a."Czas" AND n."Pid" <> p_pid) AS do_
          FROM "AktywnePunkties" a WHERE a."Pid" = p_pid)
    SELECT l."Imie", l."Nazwisko", l."Nazwa", d."Podtyp"::integer
      FROM "DyskusjaGlosies" d JOIN okno o ON o."Sid" = d."Sid" AND d."Start" >= o.od AND (o.do_ IS NULL OR d."Start" < o.do_)
      JOIN "Ludzies" l ON l."Id" = d."Uid"
     WHERE d."Typ" = p_dt
     ORDER BY d."Start"
$$;

-- ===== Goście =====

-- goście kadencji: osoby z kontaktów kadencji bez mandatu (także goście tymczasowi).
CREATE FUNCTION pobierz_gosci(p_kid integer)
RETURNS TABLE(id integer, imie text, nazwisko text, nazwa text, ulubiony boolean, utemp boolean)
LANGUAGE sql STABLE AS $$
    SELECT l."Id", l."Imie", l."Nazwisko", l."Nazwa", l."Ulubiony", l."Utemp"
      FROM "Ludzies" l
     WHERE l."Id" IN (SELECT k."Id" FROM "WidokKontakties" k WHERE k."Kid" = p_kid)
       AND NOT coalesce(l."MandatAktywny", false) AND coalesce(l."Aktywny", true)
     ORDER BY l."Ulubiony" DESC, l."Nazwisko", l."Imie"
$$;

-- ulubiony gość (przełącznik).
CREATE FUNCTION gosc_ulubiony(p_id integer, p_kid integer) RETURNS TABLE(result text)
LANGUAGE sql AS $$
    WITH z AS (
        UPDATE "Ludzies" l SET "Ulubiony" = NOT l."Ulubiony"
         WHERE l."Id" = p_id AND l."Id" IN (SELECT k."Id" FROM "WidokKontakties" k WHERE k."Kid" = p_kid)
        RETURNING l."Id")
    SELECT CASE WHEN EXISTS (SELECT 1 FROM z) THEN 'ok' ELSE 'brak goscia' END::text
$$;

-- grupa tymczasowa gości kadencji (jeden wiersz; tid pusty, gdy jej nie ma).
CREATE FUNCTION pobierz_grupe_tymczasowa_dla_gosci(p_kid integer) RETURNS TABLE(tid integer)
LANGUAGE sql STABLE AS $$
    SELECT (SELECT t."Id" FROM "LudzieTypies" t WHERE t."Kid" = p_kid AND t."Gtemp" AND coalesce(t."Aktywny", true) ORDER BY t."Id" LIMIT 1)
$$;

-- usunięcie gościa tymczasowego z grupy gości kadencji.
CREATE FUNCTION gosc_usun(p_lid integer, p_kid integer) RETURNS TABLE(result text, lid integer)
LANGUAGE plpgsql AS $$
BEGIN
    IF NOT EXISTS (SELECT 1 FROM "Ludzies" l WHERE l."Id" = p_lid AND l."Utemp") THEN
        RETURN QUERY SELECT 'brak goscia'::text, p_lid;
        RETURN;
    END IF;
    DELETE FROM "LudzieWTypaches" w
     WHERE w."Lid" = p_lid AND w."Tid" IN (SELECT t."Id" FROM "LudzieTypies" t WHERE t."Kid" = p_kid AND t."Gtemp");
    UPDATE "Ludzies" l SET "Aktywny" = false WHERE l."Id" = p_lid;
    RETURN QUERY SELECT 'ok'::text, p_lid;
END
$$;

-- ===== Kamery i mikrofony (rada kadencji) =====

-- kamery z pozycjami.
CREATE FUNCTION api_get_cams_new(p_kid integer)
RETURNS TABLE("KpId" integer, "KId" integer, "TypeId" integer, "Mediaprofile" text, "Password" text, "Username" text,
              "Timeout" text, "Port" text, "CameraIpAddress" text, "Position" text, "Overlay" integer, "PositionName" text)
LANGUAGE sql STABLE AS $$
    SELECT p."Id", k."Id", k."IdType", k."Mediaprofile", k."Password", k."Username", k."Timeout", k."Port",
           k."AddressIp", p."Pozycja", p."Overlay", p."Nazwa"
      FROM "Kameries" k
      LEFT JOIN "KameraPozycjes" p ON (p."KameryId" = k."Id" OR (p."KameryId" IS NULL AND p."KameraIp" = k."AddressIp"))
                                  AND p."CouncilId" = k."IdRada"
     WHERE k."IdRada" = ralrero_rada_kadencji(p_kid)
     ORDER BY k."Id", p."Id"
$$;

-- osoba -> pozycja kamery.
CREATE FUNCTION api_get_cams_users(p_kid integer)
RETURNS TABLE("PersonId" integer, "CameraIpAddress" text, "Overlay" integer, "Position" text, "PositionName" text)
LANGUAGE sql STABLE AS $$
    SELECT u."PersonId", p."KameraIp", p."Overlay", p."Pozycja", p."Nazwa"
      FROM "KameraPozycjeUzytkownicies" u JOIN "KameraPozycjes" p ON p."Id" = u."PositionId"
     WHERE p."CouncilId" = ralrero_rada_kadencji(p_kid)
$$;

-- osoba -> mikrofon.
CREATE FUNCTION api_get_mics_users(p_kid integer)
RETURNS TABLE("MicrophoneId" integer, "PersonId" integer, "UserFullName" text)
LANGUAGE sql STABLE AS $$
    SELECT m."Mikrofon", l."Id", trim(coalesce(l."Imie", '') || ' ' || coalesce(l."Nazwisko", ''))
      FROM "MikrofonyUzytkownicies" mu JOIN "MikrofonyRadies" m ON m."Id" = mu."Mid" JOIN "Ludzies" l ON l."Id" = mu."Lid"
     WHERE m."Rid" = ralrero_rada_kadencji(p_kid)
$$;

-- osoba -> karta NFC (i mikrofon).
CREATE FUNCTION api_get_nfc_users(p_kid integer)
RETURNS TABLE("PersonId" integer, "NfcCode" text, "MicrophoneId" integer, "UserFullName" text)
LANGUAGE sql STABLE AS $$
    SELECT l."Id", mu."Nfc", m."Mikrofon", trim(coalesce(l."Imie", '') || ' ' || coalesce(l."Nazwisko", ''))
      FROM "MikrofonyUzytkownicies" mu JOIN "Ludzies" l ON l."Id" = mu."Lid"
      LEFT JOIN "MikrofonyRadies" m ON m."Id" = mu."Mid"
     WHERE coalesce(mu."Nfc", '') <> ''
       AND (m."Rid" = ralrero_rada_kadencji(p_kid) OR (m."Id" IS NULL AND l."Id" IN (SELECT k."Id" FROM "WidokKontakties" k WHERE k."Kid" = p_kid)))
$$;

-- mikrofony rady.
CREATE FUNCTION api_get_mics(p_kid integer)
RETURNS TABLE("MicrophoneId" integer, "IsNfc" boolean, "IsVoting" boolean, "IsPiority" boolean, "MicrophoneModel" text)
LANGUAGE sql STABLE AS $$
    SELECT m."Mikrofon", m."Nfc", m."Glosowanie", m."Priorytet", m."Devicename"
      FROM "MikrofonyRadies" m WHERE m."Rid" = ralrero_rada_kadencji(p_kid) ORDER BY m."Mikrofon"
$$;

-- ===== Obecność =====

-- Obecność osoby na sesji z zapisów w czasie (Obecnoscs i dziennik zmian ObecnoscCzas, w nim Rid
-- to osoba): obecny na końcu, wyjście (był i wyszedł), spóźnienie (najpierw nieobecny, potem obecny).
CREATE FUNCTION ralrero_obecnosc_raport(p_kid integer, p_od integer, p_do integer, p_osoby integer[])
RETURNS TABLE(id integer, imie text, nazwisko text, no integer, o integer, wyjscie integer, spoznienie integer)
LANGUAGE sql STABLE AS $$
    WITH sesje AS (
        SELECT s."Id" FROM "Sesjes" s
         WHERE s."Kid" = p_kid AND coalesce(s."Aktywny", false) AND NOT s."Szablon"
           AND s."Czas" >= current_date + p_od AND s."Czas" < current_date + p_do + 1),
    zapisy AS (
        SELECT b."Sid", b."Lid", b."Obecny", b."Czas", b."Id" FROM "Obecnoscs" b
        UNION ALL
        SELECT c."Sid", c."Rid", c."Obecnosc" = 1, c."Czas", c."Id" FROM "ObecnoscCzas" c),
    stan AS (
        SELECT s."Id" AS sid, l."Id" AS lid,
               (SELECT b."Obecny" FROM zapisy b WHERE b."Sid" = s."Id" AND b."Lid" = l."Id" ORDER BY b."Czas" DESC, b."Id" DESC LIMIT 1) AS koniec,
               (SELECT b."Obecny" FROM zapisy b WHERE b."Sid" = s."Id" AND b."Lid" = l."Id" ORDER BY b."Czas", b."Id" LIMIT 1) AS poczatek,
               EXISTS (SELECT 1 FROM zapisy b WHERE b."Sid" = s."Id" AND b."Lid" = l."Id" AND b."Obecny") AS byl
          FROM sesje s, "Ludzies" l WHERE l."Id" = ANY (p_osoby))
    SELECT l."Id", l."Imie", l."Nazwisko",
           count(*) FILTER (WHERE NOT coalesce(st.byl, false))::integer,
           count(*) FILTER (WHERE st.byl)::integer,
           count(*) FILTER (WHERE st.byl AND st.koniec = false)::integer,
           count(*) FILTER (WHERE st.poczatek = false AND st.byl)::integer
      FROM "Ludzies" l LEFT JOIN stan st ON st.lid = l."Id"
     WHERE l."Id" = ANY (p_osoby)
     GROUP BY l."Id", l."Imie", l."Nazwisko"
     ORDER BY l."Nazwisko", l."Imie"
$$;

-- raport obecności członków grupy; p_od, p_do: dni względem dziś (ujemne w przeszłości).
CREATE FUNCTION obecnosc_raport_data_v3(p_kid integer, p_od integer, p_do integer, p_tid integer)
RETURNS TABLE(imie text, nazwisko text, no integer, o integer, wyjscie integer, spoznienie integer)
LANGUAGE sql STABLE AS $$
    SELECT r.imie, r.nazwisko, r.no, r.o, r.wyjscie, r.spoznienie
      FROM ralrero_obecnosc_raport(p_kid, p_od, p_do,
           ARRAY(SELECT w."Lid" FROM "LudzieWTypaches" w JOIN "LudzieTypies" t ON t."Id" = w."Tid" WHERE w."Tid" = p_tid AND t."Kid" = p_kid)) r
$$;

-- to samo dla wszystkich osób z mandatem w kadencji.
CREATE FUNCTION obecnosc_raport_data_total(p_kid integer, p_od integer, p_do integer)
RETURNS TABLE(id integer, imie text, nazwisko text, no integer, o integer, wyjscie integer, spoznienie integer)
LANGUAGE sql STABLE AS $$
    SELECT * FROM ralrero_obecnosc_raport(p_kid, p_od, p_do,
           ARRAY(SELECT DISTINCT k."Id" FROM "WidokKontakties" k JOIN "Ludzies" l ON l."Id" = k."Id"
                  WHERE k."Kid" = p_kid AND coalesce(l."MandatAktywny", false)))
$$;

-- ===== Komunikaty i SMS =====

-- kto i kiedy odczytał komunikat.
CREATE FUNCTION get_komunikat_odczyty(p_kid integer)
RETURNS TABLE("Uid" integer, "Imie" text, "Nazwisko" text, "Czas" timestamp)
LANGUAGE sql STABLE AS $$
    SELECT o."Uid", u.imie::text, u.nazwisko::text, o."Czas"
      FROM "KomunikatyOdczyts" o JOIN uzytkownicy u ON u.id = o."Uid"
     WHERE o."Kid" = p_kid
     ORDER BY o."Czas" DESC
$$;

-- SMS do osoby w kolejce wysyłki (na jej numer telefonu) i obciążenie rady nadawcy kredytami.
CREATE SCHEMA ftbsql;
CREATE FUNCTION ftbsql.dodaj_sms_v3(p_lid integer, p_tresc text, p_kredyty integer, p_nadawca integer)
RETURNS TABLE(wynik text)
LANGUAGE plpgsql AS $$
DECLARE
    v_telefon text := (SELECT l."Telefon" FROM "Ludzies" l WHERE l."Id" = p_lid);
    v_rid integer := (SELECT u.rid FROM uzytkownicy u WHERE u.lid = p_nadawca AND u.rid IS NOT NULL ORDER BY coalesce(u.aktywny, false) DESC, u.id DESC LIMIT 1);
BEGIN
    IF coalesce(v_telefon, '') = '' THEN
        RETURN QUERY SELECT 'brak numeru'::text;
        RETURN;
    END IF;
    INSERT INTO "Smsies" ("Uid", "AdresatId", "Czas", "Adresat", "Tresc", "ApiStatus")
    VALUES (p_nadawca, p_lid, LOCALTIMESTAMP, v_telefon, p_tresc, 0);
    INSERT INTO "Transakcjes" ("Rid", "Kredyty") VALUES (v_rid, -p_kredyty);
    RETURN QUERY SELECT 'ok'::text;
END
$$;
