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
