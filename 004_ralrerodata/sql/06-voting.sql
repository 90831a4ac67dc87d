-- Głosowania, dyskusja, obecność, kamery i mikrofony: to, czego te zadania potrzebują poza
-- schematem z modelu i procedurami z 03-functions.sql.

-- Kolumny, które serwisy zapisują pustymi (w modelu typy dopuszczające null).
ALTER TABLE "Glosowania" ALTER COLUMN "Genesis" DROP NOT NULL, ALTER COLUMN "GenesisData" DROP NOT NULL,
    ALTER COLUMN "Pin" DROP NOT NULL;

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
