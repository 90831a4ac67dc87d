-- Sesje, porządek obrad, wypowiedzi, notatki i dokumenty: to, czego te zadania potrzebują poza
-- schematem z modelu (wartości nadawane przez bazę).

-- Kod sesji (publiczny adres, nagrania): baza nadaje go nowej sesji, gdy zapis go nie podaje
-- (AddSessionDirectly, szablony); DuplicateSession podaje własny.
CREATE OR REPLACE FUNCTION ralrero_kod_sesji() RETURNS trigger
LANGUAGE plpgsql AS $$
BEGIN
    IF coalesce(NEW."Kod", '') = '' THEN
        NEW."Kod" := lower(left(replace(gen_random_uuid()::text, '-', ''), 15));
    END IF;
    RETURN NEW;
END
$$;
CREATE OR REPLACE TRIGGER sesje_kod BEFORE INSERT ON "Sesjes" FOR EACH ROW EXECUTE FUNCTION ralrero_kod_sesji();

-- Wiadomości samorządowe (NewsService czyta opublikowane: status 2).
INSERT INTO "InfosamorzadStatusies" ("Id", "Nazwa") VALUES (1, 'Szkic'), (2, 'Opublikowana');
INSERT INTO "Infosamorzads" ("Tytul", "Zajawka", "Link", "Odslony", "Czas", "Status", "Uid", "Tresc", "Autor")
VALUES ('Nowe zasady transmisji obrad', 'Zmiany w transmisjach sesji', 'http://127.0.0.1/info/1', 0,
        LOCALTIMESTAMP - interval '2 days', 2, NULL, 'Od przyszłego miesiąca obrady są transmitowane w sieci.', 'Redakcja'),
       ('Głosowanie imienne w praktyce', 'Poradnik dla radnych', 'http://127.0.0.1/info/2', 0,
        LOCALTIMESTAMP - interval '1 day', 2, NULL, 'Jak przebiega głosowanie imienne.', 'Redakcja'),
       ('Szkic artykułu', 'Nieopublikowany', 'http://127.0.0.1/info/3', 0, LOCALTIMESTAMP, 1, NULL, 'Szkic.', 'Redakcja');

-- Odbyta sesja (kod sesja11kod) z przeprowadzonym głosowaniem: raport z głosowań i eksport do BIP.
-- Ustawienie grupy Rada Miejska dla sesji (LudzieTypyOpiniujacyUstawienia) daje jej grupy metryczce
-- i eksportowi do BIP; dział BIP grupy i konto usługi BIP rady.
WITH s AS (
    INSERT INTO "Sesjes" ("Kid", "Aktywny", "Szablon", "Zakonczone", "Czas", "CzasPublikacji", "Godzina", "Kod", "Miejsce",
        "NazwaPos", "Numer", "Publiczna", "Sygnatura", "Uid", "Zalogowani", "CzasDodania", "CzasEdycji")
    VALUES (1, true, false, false, date_trunc('day', LOCALTIMESTAMP) - interval '20 days', LOCALTIMESTAMP, '16:00', 'sesja11kod',
        'Sala sesyjna ratusza', 'XI Sesja Rady Miejskiej', 11, true, 'RM.0002.11.2026', 1, false, LOCALTIMESTAMP, LOCALTIMESTAMP)
    RETURNING "Id"),
g AS (INSERT INTO "SesjeGrupies" ("Sid", "Lid", "Aktywny", "Czas", "Uid") SELECT "Id", 1, true, LOCALTIMESTAMP, 1 FROM s),
u AS (INSERT INTO "LudzieTypyOpiniujacyUstawienia" ("LudzieTypyId", "SlownikKadencjiId", "PunktSesjiId", "PunktySesjiId", "Liczba")
      SELECT 1, 1, "Id", "Id", 1 FROM s),
p AS (
    INSERT INTO "Punkties" ("Sid", "Pid", "Uid", "Temat", "Kolejnosc", "CzasDodania", "Done", "Zdjeto", "Numer", "Ukryty", "ProfilDyskusji", "Czas")
    SELECT "Id", 0, 1, 'Uchwała w sprawie programu współpracy z organizacjami pozarządowymi', 1, LOCALTIMESTAMP, 1, 0, '1', false, 0,
           date_trunc('day', LOCALTIMESTAMP) - interval '20 days' + interval '17 hours' FROM s
    RETURNING "Id"),
v AS (
    INSERT INTO "Glosowania" ("Pid", "Status", "Uid", "Nazwa", "Imienne", "Jawne", "Kod", "Wniosek", "Wkod", "Gtyp",
        "MaxOdpowiedzi", "Dic", "MinOdpowiedzi", "Kworum", "Genesis", "GenesisData", "CzasDodania", "Tryb", "Pin",
        "SprawdzenieObecnosci", "Kolejnosc", "Ukryte", "Typ", "Zawieszony", "CzasRozpoczecia", "CzasZapisu")
    SELECT "Id", 3, 1, 'Głosowanie nad programem współpracy z organizacjami pozarządowymi', 1, 1, 'glos11kod', 0, '', 3,
        1, false, 1, 0, ''::bytea, '', LOCALTIMESTAMP, 2, '', false, 1, false, 1, false,
        date_trunc('day', LOCALTIMESTAMP) - interval '20 days' + interval '16 hours 40 minutes',
        date_trunc('day', LOCALTIMESTAMP) - interval '20 days' + interval '16 hours 42 minutes' FROM p
    RETURNING "Id")
INSERT INTO "GlosowaniaOdpowiedzis" ("Gid", "Wybor", "Kod", "Widoczna", "Ile", "Przeciw", "Wstrzymuje", "Waga")
SELECT v."Id", o.wybor, o.kod, true, o.ile, 0, 0, o.ile FROM v,
    (VALUES ('ZA', 'za11', 2), ('PRZECIW', 'przeciw11', 1), ('WSTRZYMUJĘ SIĘ', 'wstrzymuje11', 0)) AS o(wybor, kod, ile);

INSERT INTO "BiploDzialies" ("Eid", "Bid") VALUES (1, 55);
INSERT INTO "MadkomBips" ("Rid", "UserId", "WsId", "WsPass", "WsUrl") VALUES (1, 7, '1001', 'haslo-ws', 'http://127.0.0.1/ws');
