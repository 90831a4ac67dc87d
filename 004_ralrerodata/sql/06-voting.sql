-- Głosowania, dyskusja, obecność, kamery i mikrofony: to, czego te zadania potrzebują poza
-- schematem z modelu i procedurami z 03-functions.sql.

-- Kolumny, które serwisy zapisują pustymi (w modelu typy dopuszczające null).
ALTER TABLE "Glosowania" ALTER COLUMN "Genesis" DROP NOT NULL, ALTER COLUMN "GenesisData" DROP NOT NULL,
    ALTER COLUMN "Pin" DROP NOT NULL;

-- Komisja Rewizyjna (radni 2, 3, 4): grupa sesji i głosowań testów tych zadań, której skład
-- nie zmienia się w innych testach.
INSERT INTO "LudzieTypies" ("Id", "Nazwa", "Typ", "Kid", "Aktywny", "Kolor", "Rejestr", "NazwaPosiedzenia",
    "SygnaturaDomyslna", "MiejscePosiedzenia", "NumeracjaPosiedzen", "Posiedzenia", "Widoczny", "Kod",
    "Numeracja1", "Numeracja2", "Numeracja3", "FormatNumeracjiPosiedzen", "TylkoDlaCzlonkow", "Dyskutanci",
    "Gtemp", "Popkid", "ArmId", "OwnerId", "RalreroId")
VALUES (18, 'Komisja Rewizyjna', 2, 1, true, '#375623', false, 'Posiedzenie Komisji Rewizyjnej', 'KR', 'Sala nr 12',
    true, true, true, 'kr', 1, 1, 1, 1, false, true, false, 0, 0, 0, 0);
INSERT INTO "LudzieWTypaches" ("Lid", "Tid") VALUES (2, 18), (3, 18), (4, 18);
SELECT setval(pg_get_serial_sequence('"LudzieTypies"', 'Id'), (SELECT max("Id") FROM "LudzieTypies"));

-- Kod odpowiedzi głosowania: baza nadaje go, gdy zapis go nie podaje (AddMultipleVotings).
CREATE OR REPLACE FUNCTION ralrero_kod_odpowiedzi() RETURNS trigger
LANGUAGE plpgsql AS $$
BEGIN
    IF coalesce(NEW."Kod", '') = '' THEN
        NEW."Kod" := lower(left(replace(gen_random_uuid()::text, '-', ''), 8));
    END IF;
    RETURN NEW;
END
$$;
CREATE OR REPLACE TRIGGER glosowania_odpowiedzi_kod BEFORE INSERT ON "GlosowaniaOdpowiedzis" FOR EACH ROW EXECUTE FUNCTION ralrero_kod_odpowiedzi();

-- Tryby dyskusji (nazwy jak w DiscussionMappingExtensions) i domyślny profil dyskusji rady
-- z czasami wypowiedzi w sekundach.
INSERT INTO "DyskusjaTypies" ("Id", "Nazwa") VALUES
    (1, 'Brak trybu'), (2, 'Proszę o głos'), (3, 'Ad Vocem'), (4, 'Wniosek formalny');
SELECT setval(pg_get_serial_sequence('"DyskusjaTypies"', 'Id'), (SELECT max("Id") FROM "DyskusjaTypies"));
INSERT INTO "DyskusjaProfiles" ("Id", "Nazwa", "Rid", "Domyslny", "Kid", "Usuniety")
VALUES (1, 'Profil domyślny', 1, true, 1, false);
SELECT setval(pg_get_serial_sequence('"DyskusjaProfiles"', 'Id'), (SELECT max("Id") FROM "DyskusjaProfiles"));
INSERT INTO "DyskusjaTrybies" ("ProfileId", "IsBlock", "Wypowiedz1", "Wypowiedz2", "Wypowiedz3", "WypowiedzKolejna", "Typ", "Wylacz", "Gong")
VALUES (1, false, 300, 180, 60, 60, 2, false, true), (1, false, 60, 60, 60, 60, 3, false, true), (1, false, 120, 60, 60, 60, 4, true, true);

-- Typy kamer, mikrofony rady na pulpitach radnych z przypisanymi osobami i kartami NFC.
INSERT INTO "KameraTypies" ("Id", "Manufactur", "Model", "Description") VALUES
    (1, 'ONVIF', 'PTZ', 'Kamera obrotowa ONVIF'), (2, 'ONVIF', 'Stała', 'Kamera stała ONVIF');
SELECT setval(pg_get_serial_sequence('"KameraTypies"', 'Id'), (SELECT max("Id") FROM "KameraTypies"));
INSERT INTO "MikrofonyRadies" ("Id", "Mikrofon", "Rid", "Pleft", "Ptop", "Kod", "Serial", "Seatid", "Devicename", "Nfc", "Glosowanie", "Priorytet")
VALUES (1, 1, 1, 0, 0, 'mik1', 'SN-0001', '1', 'Pulpit przewodniczącego', true, true, true),
       (2, 2, 1, 0, 0, 'mik2', 'SN-0002', '2', 'Pulpit delegata', true, true, false),
       (3, 3, 1, 0, 0, 'mik3', 'SN-0003', '3', 'Pulpit delegata', false, false, false);
SELECT setval(pg_get_serial_sequence('"MikrofonyRadies"', 'Id'), (SELECT max("Id") FROM "MikrofonyRadies"));
INSERT INTO "MikrofonyUzytkownicies" ("Mid", "Lid", "Nfc") VALUES (1, 2, 'nfc0002'), (2, 3, 'nfc0003');
