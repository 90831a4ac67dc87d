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
